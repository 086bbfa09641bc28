' Paints a form background whose colors all derive from its BackColor, which normally comes from
' the shared TPStyle instance. OnPaintBackground takes one of three paths. With
' OverrideDefaultStyle set, it does a plain fill with a gray side outline. With DrawGlossGradient
' set, it does a two-layer gloss fill. Otherwise it draws one vertical gradient chosen by
' DrawDarkGradient and InvertDrawGradientFill; the last two paths end with a one-pixel gradient
' border. Shades come from DarkenColor and LightenColor, and every fill or outline area is a
' GraphicsPath built by RoundRectangle.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Partial Class TPForm

    Public Sub New()
        InitializeComponent()
        ' UserPaint with AllPaintingInWmPaint routes all drawing through the paint overrides,
        ' OptimizedDoubleBuffer avoids flicker from the layered fills, and ResizeRedraw repaints
        ' the whole area on resize so gradients sized from ClientRectangle are recomputed.
        SetStyle(ControlStyles.StandardClick Or ControlStyles.ResizeRedraw Or _
                 ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable, True)

    End Sub

    ''' <summary>
    ''' Geometry values for the gradient layout; m_PillHeight is recomputed on every paint from the
    ''' client height and m_BorderSize.
    ''' </summary>
    Private m_CornerRadius As Integer = 2
    Private m_PillHeight As Integer = 8
    Private m_BorderSize As Integer = 2
    Private m_GradientOffset As Integer = 0
    Private m_RoundCorners As TPFormCorners
    Private m_DrawGlossGradient As Boolean = True
    <Category("Appearance"), Description("Draw the gradient fill"), _
    DefaultValue(True)> _
    Public Property DrawGlossGradient() As Boolean
        Get
            Return m_DrawGlossGradient
        End Get
        Set(ByVal value As Boolean)
            ' Returning early on an unchanged value keeps repeated assignments, including those
            ' OnPaintBackground makes under a flat style, from requesting another repaint.
            If m_DrawGlossGradient = value Then
                Return
            End If
            m_DrawGlossGradient = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Stores the InvertDrawGradientFill setting; m_darkGradient further down stores
    ''' DrawDarkGradient.
    ''' </summary>
    Private m_invertGradient As Boolean = False
    <Category("Appearance"), Description("Draw the gradient fill"), _
    DefaultValue(False)> _
    Public Property DrawDarkGradient() As Boolean
        Get
            Return m_darkGradient
        End Get
        Set(ByVal value As Boolean)
            If m_darkGradient = value Then
                Return
            End If
            m_darkGradient = value
            Invalidate()
        End Set
    End Property

    Private m_darkGradient As Boolean = False
    <Category("Appearance"), Description("Draw the gradient fill upsidedown"), _
    DefaultValue(False)> _
    Public Property InvertDrawGradientFill() As Boolean
        Get
            Return m_invertGradient
        End Get
        Set(ByVal value As Boolean)
            If m_invertGradient = value Then
                Return
            End If
            m_invertGradient = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Shared style object fetched once per form; its FlatStyle and FormBackColor are read on every
    ''' background paint.
    ''' </summary>
    Private m_tpStyle As TPStyle = TPStyle.GetInstance()
    Private m_OverrideDefaultStyle As Boolean = False

    <Category("Appearance"), Description("Ignore any TPStyle associated with this panel"), _
    DefaultValue(False)> _
    Public Property OverrideDefaultStyle() As Boolean
        Get
            Return m_OverrideDefaultStyle
        End Get
        Set(ByVal value As Boolean)
            If m_OverrideDefaultStyle = value Then
                Return
            End If
            m_OverrideDefaultStyle = value
            Invalidate()
        End Set
    End Property
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' A zero-sized client area has nothing to draw, and the gradient brushes below cannot be
        ' built from an empty rectangle.
        If Me.ClientRectangle.Width = 0 Or Me.ClientRectangle.Height = 0 Then
            Return
        End If
        ' A flat style forces the non-gloss, non-dark, inverted gradient, which resolves further
        ' down to borderColor2 at the top fading to bottomGradientStartColor at the bottom; the
        ' setters invalidate only the first time these values change.
        If (m_tpStyle.FlatStyle) Then
            Me.InvertDrawGradientFill = True

            Me.DrawGlossGradient = False
            Me.DrawDarkGradient = False
        End If
        If Not Me.OverrideDefaultStyle Then
            ' Styled forms take their base color from the style, so every shade derived below
            ' follows FormBackColor.
            Me.BackColor = m_tpStyle.FormBackColor
        Else

            ' draw background usiung regular backcolor since we don't want
            ' the style gradient for the form
            ' Keep this.  If not stying, do this block that fills with background color and draws gray outline.
            Dim bgBrush As New SolidBrush(Me.BackColor)
            pevent.Graphics.FillRectangle(bgBrush, Me.ClientRectangle)
            bgBrush.Dispose()

            Dim p As New Pen(Color.Gray)
            p.Width = 1
            p.Alignment = Drawing2D.PenAlignment.Inset
            Dim r As Rectangle = Me.ClientRectangle
            ' Example: for a 300x200 client area r becomes Y -1, height 202; RoundRectangle trims
            ' it to 201, putting the top edge at -1 and the bottom at 200, both outside visible
            ' rows 0 to 199, so only the left and right sides of the outline show.
            r.Inflate(0, 1)
            Dim rp As Object = RoundRectangle(r, 0, TPFormCorners.All)
            pevent.Graphics.DrawPath(p, rp)
            p.Dispose()
            rp.Dispose()
            Return
        End If

        Dim bgb As New SolidBrush(Me.BackColor)
        ' Solid base coat laid down before the gradient layers.
        pevent.Graphics.FillRectangle(bgb, Me.Bounds)
        bgb.Dispose()

        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias


        ' Sets shape of four point border.

        ' good for gradients
        Dim borderColor2 As Color = DarkenColor(Me.BackColor, 10)
        ' borderColor2 is BackColor darkened 10 percent, pillBorderColor 25 percent darker,
        ' bottomGradientStartColor 25 percent lighter and PillGradientEndColor 50 percent lighter;
        ' every brush below uses only these and BackColor, so a new BackColor recolors the whole
        ' background.
        Dim pillBorderColor As Color = DarkenColor(Me.BackColor, 25)

        Dim bottomGradientStartColor As Color = LightenColor(Me.BackColor, 25)
        Dim PillGradientEndColor As Color = LightenColor(Me.BackColor, 50)

        Dim pillGradientColorStart As Color = bottomGradientStartColor
        Dim bottomGradientEndColor As Color = pillBorderColor

        Dim outerRect2 As Rectangle = Me.ClientRectangle
        ' Grows the rectangle one pixel on every side so that, after RoundRectangle trims one
        ' pixel, fills reach past the client edges with no unpainted seam.
        outerRect2.X -= 1
        outerRect2.Y -= 1
        outerRect2.Width += 2
        outerRect2.Height += 2

        Dim glossRect As Rectangle = outerRect2
        ' Upper half of the enlarged rectangle, shifted by m_GradientOffset; for a client height
        ' of 100, outerRect2 is 102 high and glossRect 51.
        glossRect.Height = CInt(outerRect2.Height / 2 + Me.m_GradientOffset)

        Dim outerPath As Drawing2D.GraphicsPath = RoundRectangle(outerRect2, 0, TPFormCorners.All)
        Dim glossPath As Drawing2D.GraphicsPath = RoundRectangle(glossRect, 0, TPFormCorners.All)

        ' With m_BorderSize 2 and a client height of 100 this gives 96.
        Me.m_PillHeight = Me.ClientRectangle.Height - (2 * Me.m_BorderSize)

        Dim innerRect As Rectangle = New Rectangle(outerRect2.X + Me.m_BorderSize, outerRect2.Y + Me.m_BorderSize, outerRect2.Width - (Me.m_BorderSize * 2), Me.m_PillHeight)
        Dim innerPath As GraphicsPath = RoundRectangle(innerRect, Me.m_CornerRadius, TPFormCorners.All)


        ' gradient brush for main form background
        Dim mainFormbrush As LinearGradientBrush
        ' In the gloss branch this brush is never drawn with; the other branch disposes it and
        ' builds a replacement.
        mainFormbrush = New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, PillGradientEndColor, LinearGradientMode.Vertical)

        ' gradient brush for small rectangle near close/minimize buttons
        Dim borderBrushGradient As LinearGradientBrush
        borderBrushGradient = New LinearGradientBrush(outerRect2, PillGradientEndColor, Me.BackColor, LinearGradientMode.Vertical)

        ' final part of gradient in lower left
        Dim innerPathGradient As LinearGradientBrush
        innerPathGradient = New LinearGradientBrush(outerRect2, PillGradientEndColor, bottomGradientStartColor, LinearGradientMode.Vertical)

        Dim blend As Blend = New Blend
        ' The start color holds for the top 30 percent, changes between 30 and 70 percent, and the
        ' end color holds below that; on a 100-pixel span the ramp sits between about y 30 and y
        ' 70.
        blend.Positions = New Single(3) {0.0!, 0.3!, 0.7!, 1.0!}
        blend.Factors = New Single(3) {0.0!, 0.0!, 1.0!, 1.0!}
        borderBrushGradient.Blend = blend

        If Me.DrawGlossGradient Then
            ' These two parts create the small gradient near the close/minimize buttons
            ' and in the lower left of the control.
            pevent.Graphics.FillPath(borderBrushGradient, outerPath)
            ' glossPath covers only the top half while its brush spans outerRect2, so this layer
            ' shows just the first half of the ramp from PillGradientEndColor toward
            ' bottomGradientStartColor, laid over the full borderBrushGradient fill.
            pevent.Graphics.FillPath(innerPathGradient, glossPath)
        Else
            ' The default brush is disposed before the variable is reassigned, or it would be lost
            ' undisposed.
            mainFormbrush.Dispose()
            ' Top to bottom: dark and inverted runs 25 percent lighter to 25 percent darker, dark
            ' alone the reverse, inverted alone 10 percent darker to 25 percent lighter, and
            ' neither 50 percent lighter to 10 percent darker.
            If (Me.DrawDarkGradient) Then
                If (Me.InvertDrawGradientFill) Then
                    mainFormbrush = New LinearGradientBrush(Me.ClientRectangle, bottomGradientStartColor, pillBorderColor, LinearGradientMode.Vertical)
                Else
                    mainFormbrush = New LinearGradientBrush(Me.ClientRectangle, pillBorderColor, bottomGradientStartColor, LinearGradientMode.Vertical)
                End If
            Else
                If (Me.InvertDrawGradientFill) Then
                    mainFormbrush = New LinearGradientBrush(Me.ClientRectangle, borderColor2, bottomGradientStartColor, LinearGradientMode.Vertical)
                Else
                    mainFormbrush = New LinearGradientBrush(Me.ClientRectangle, PillGradientEndColor, borderColor2, LinearGradientMode.Vertical)
                End If
            End If
            Dim graph As Graphics = pevent.Graphics
            Using fillPath As GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
                graph.FillPath(mainFormbrush, fillPath)
            End Using
        End If
        ' Disposed on both branches; mainFormbrush holds whichever brush was built last.
        mainFormbrush.Dispose()
        borderBrushGradient.Dispose()
        innerPathGradient.Dispose()
        outerPath.Dispose()
        glossPath.Dispose()
        innerPath.Dispose()

        ' Draws lines shaping the four point border

        pillGradientColorStart = System.Drawing.Color.FromArgb(255, PillGradientEndColor.R, PillGradientEndColor.G, PillGradientEndColor.B)
        Dim borderBrushLine As LinearGradientBrush
        ' Border pen runs from white at the top, with the same 30/70 blend, into the
        ' 25-percent-darker shade at the bottom.
        borderBrushLine = New LinearGradientBrush(Me.ClientRectangle, Color.White, bottomGradientEndColor, LinearGradientMode.Vertical)
        borderBrushLine.Blend = blend

        Dim borderPen As Pen = New Pen(borderBrushLine)

        borderPen.Width = 1
        ' Because RoundRectangle trims one pixel from width and height, this one-pixel outline
        ' lands on the last visible column and row instead of just past them.
        Using linePath As GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
            pevent.Graphics.DrawPath(borderPen, linePath)
        End Using
        borderPen.Dispose()
        borderBrushLine.Dispose()

    End Sub


    ''' <summary>
    ''' Builds a closed path clockwise from the top-left for the rectangle trimmed by one pixel in
    ''' width and height. radius is the size of each arc's bounding square, so it acts as the arc
    ''' diameter, and is clamped to the trimmed width and height. Zero or a negative radius yields a
    ''' plain rectangle; every call in this class passes 0 except the one for innerPath.
    ''' </summary>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As TPFormCorners) As GraphicsPath
        r.Width -= 1
        r.Height -= 1
        If radius > r.Width Then
            radius = r.Width
        End If
        If radius > r.Height Then
            radius = r.Height
        End If

        Dim path As GraphicsPath = New GraphicsPath()

        If radius <= 0 Then
            'Don't round - just make a rectangle
            path.AddRectangle(r)
            Return path
        End If

        ' Unselected corners get a zero-length line at the corner point so the figure still passes
        ' through the sharp corner.
        If (corners And TPFormCorners.TopLeft) = TPFormCorners.TopLeft Then
            path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
        Else : path.AddLine(r.Left, r.Top, r.Left, r.Top)
        End If

        If (corners And TPFormCorners.TopRight) = TPFormCorners.TopRight Then
            path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
        Else : path.AddLine(r.Right, r.Top, r.Right, r.Top)
        End If

        If (corners And TPFormCorners.BottomRight) = TPFormCorners.BottomRight Then
            path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
        Else : path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
        End If

        If (corners And TPFormCorners.BottomLeft) = TPFormCorners.BottomLeft Then
            path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
        Else : path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
        End If

        path.CloseFigure()

        Return path
    End Function

    ''' <summary>
    ''' Flags so corners combine with Or; All is 15, the sum of the four bits.
    ''' </summary>
    <Flags()> _
    Public Enum TPFormCorners
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        All = 15
    End Enum

    ' get darker shade of color that is passed to function ("lightest color")
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Each channel loses at most its own value, so results stay within 0 to 255; alpha passes
        ' through unchanged. Example: red 200 at 10 percent becomes 200 - 20 = 180, since / is
        ' floating division and CType rounds to the nearest integer.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        Dim r As Integer = colorIn.R - CType(colorIn.R / 100 * percent, Integer)
        Dim g As Integer = colorIn.G - CType(colorIn.G / 100 * percent, Integer)
        Dim b As Integer = colorIn.B - CType(colorIn.B / 100 * percent, Integer)
        Return Color.FromArgb(alpha, r, g, b)

    End Function

    ' get lighter shade of color that is passed to function ("darkest color")
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Adds the given percentage of the distance to 255, so 100 percent gives white and no
        ' channel passes 255. Example: red 100 at 25 percent adds 155 / 100 * 25 = 38.75, rounded
        ' to 39, giving 139.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A

        Dim r As Integer = colorIn.R + CType(((255 - colorIn.R) / 100 * percent), Integer)
        Dim g As Integer = colorIn.G + CType(((255 - colorIn.G) / 100 * percent), Integer)
        Dim b As Integer = colorIn.B + CType(((255 - colorIn.B) / 100 * percent), Integer)

        Return Color.FromArgb(alpha, r, g, b)
    End Function

End Class
