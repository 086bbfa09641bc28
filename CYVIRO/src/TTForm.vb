''' <summary>
''' A fixed-border dialog form with no minimize or maximize box that paints its own background from
''' the TTStyle object it holds. If the style turns gradients off, the default background is
''' painted. If OverrideDefaultStyle is set, the form fills its BackColor and outlines the client
''' area in gray. Otherwise it takes the style's form colour as BackColor, derives lighter and
''' darker shades from it, and fills either a gloss or a two-colour vertical gradient. It then
''' strokes a white-to-dark outline. RoundRectangle builds every path, and each appearance setter
''' repaints only when its value changes.
''' </summary>
Public Class TTForm

#Region " Form "
  ''' <summary>
  ''' The user-paint, all-in-WM_PAINT and double-buffer styles make OnPaintBackground the single
  ''' place where the background is drawn, redrawn in full on every resize.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    Me.InitializeComponent()
    SetStyle(ControlStyles.AllPaintingInWmPaint Or _
             ControlStyles.ResizeRedraw Or _
             ControlStyles.UserPaint Or _
             ControlStyles.OptimizedDoubleBuffer Or _
             ControlStyles.Selectable Or _
             ControlStyles.StandardClick, True)
    FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    MinimizeBox = False
    MaximizeBox = False
  End Sub

  ''' <summary>
  ''' Only the pill path uses this radius. Every other RoundRectangle call here passes 0, which
  ''' gives square corners.
  ''' </summary>
  Private m_CornerRadius As Integer = 2
  Private m_PillHeight As Integer = 8
  Private m_BorderSize As Integer = 2
  ''' <summary>
  ''' Added to half the body height to move the lower edge of the top-half highlight. A value of 0
  ''' splits the body exactly in half.
  ''' </summary>
  Private m_GradientOffset As Integer = 0
  Private m_RoundCorners As TPFormCorners
  Private m_DrawGlossGradient As Boolean = True
  Private m_invertGradient As Boolean = False
  Private m_darkGradient As Boolean = False
  ''' <summary>
  ''' Taken from TTStyle.GetInstance when the form is constructed. Its DrawGradiant, FlatStyle and
  ''' FormBackColor values decide which painting branch runs.
  ''' </summary>
  Private m_tpStyle As TTStyle = CYVIRO.TTStyle.GetInstance

  Private m_OverrideDefaultStyle As Boolean = False
  <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Draw the gradient fill")> _
  Public Property DrawGlossGradient() As Boolean
    Get
      Return m_DrawGlossGradient
    End Get
    Set(ByVal Value As Boolean)
      ' Returning early on an unchanged value avoids a needless Invalidate. The other three
      ' appearance setters follow the same pattern.
      If m_DrawGlossGradient = Value Then Exit Property
      m_DrawGlossGradient = Value
      Invalidate()
    End Set
  End Property

  <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Draw the gradient fill")> _
  Public Property DrawDarkGradient() As Boolean
    Get
      Return m_darkGradient
    End Get
    Set(ByVal Value As Boolean)
      If m_darkGradient = Value Then Exit Property
      m_darkGradient = Value
      Invalidate()
    End Set
  End Property

  <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Draw the gradient fill upsidedown")> _
  Public Property InvertDrawGradientFill() As Boolean
    Get
      Return m_invertGradient
    End Get
    Set(ByVal Value As Boolean)
      If m_invertGradient = Value Then Exit Property
      m_invertGradient = Value
      Invalidate()
    End Set
  End Property

  <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Ignore any TPStyle associated with this panel")> _
  Public Property OverrideDefaultStyle() As Boolean
    Get
      Return m_OverrideDefaultStyle
    End Get
    Set(ByVal Value As Boolean)
      If m_OverrideDefaultStyle = Value Then Exit Property
      m_OverrideDefaultStyle = Value
      Invalidate()
    End Set
  End Property

  Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    ' With the style's gradient switched off, all the custom drawing is skipped and the base class
    ' paints the plain BackColor.
    If m_tpStyle.DrawGradiant = False Then
      MyBase.OnPaintBackground(pevent)
      Exit Sub
    End If

    ' A LinearGradientBrush cannot be built on a zero-width or zero-height rectangle, so a
    ' collapsed form paints nothing.
    If Me.ClientRectangle.Width = 0 Or Me.ClientRectangle.Height = 0 Then
      Exit Sub
    End If
    ' Flat style forces no gloss, no dark gradient and an inverted fill. The fill therefore takes
    ' the branch that runs from ShadowColor at the top to GradientStartColor at the bottom.
    If m_tpStyle.FlatStyle Then
      Me.InvertDrawGradientFill = True
      Me.DrawGlossGradient = False
      Me.DrawDarkGradient = False
    End If
    'only paint the gradient if the panel style is applied
    If OverrideDefaultStyle = False Then
      ' The shaded colours below are all derived from BackColor, so they follow the style's form
      ' colour.
      Me.BackColor = m_tpStyle.FormBackColor
    Else
      Dim bgBrush As New SolidBrush(Me.BackColor)
      pevent.Graphics.FillRectangle(bgBrush, Me.ClientRectangle)
      bgBrush.Dispose()

      Dim borderPen As New Pen(Color.Gray)
      borderPen.Width = 1
      borderPen.Alignment = Drawing2D.PenAlignment.Inset
      Dim rcBorder As Rectangle = Me.ClientRectangle
      ' For a 300x200 client area, the path ends up spanning x 0..299 and y -1..200 once
      ' RoundRectangle trims a pixel. The top and bottom lines then fall on rows -1 and 200,
      ' outside the visible rows 0..199.
      rcBorder.Inflate(0, 1)
      Dim pthBorder As Drawing2D.GraphicsPath = RoundRectangle(rcBorder, 0, TPFormCorners.All)
      pevent.Graphics.DrawPath(borderPen, pthBorder)
      borderPen.Dispose()
      pthBorder.Dispose()
      Exit Sub
    End If

    Dim b As Drawing.SolidBrush
    b = New SolidBrush(Me.BackColor)
    pevent.Graphics.FillRectangle(b, Me.Bounds)

    b.Dispose() : b = Nothing

    pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

    ' Worked example for a channel value of 200: ShadowColor becomes 180, GradientStopColor 150,
    ' GradientStartColor 214 and HighlightColor 228. The last comes from 27.5, which CInt rounds
    ' to the even value 28.
    Dim ShadowColor As Color = DarkenColor(Me.BackColor, 10)
    Dim GradientStopColor As Color = DarkenColor(Me.BackColor, 25)
    Dim GradientStartColor As Color = LightenColor(Me.BackColor, 25)
    Dim HighlightColor As Color = LightenColor(Me.BackColor, 50)
    Dim PillColor As Color = GradientStartColor
    Dim OutlineColor As Color = GradientStopColor

    ' The body is one pixel larger on every side, so the gloss fill reaches past the visible edges
    ' with no gap.
    Dim rcBody As Rectangle = Me.ClientRectangle
    rcBody.X -= 1
    rcBody.Y -= 1
    rcBody.Width += 2
    rcBody.Height += 2

    Dim rcTopHalf As Rectangle = rcBody
    ' For a client height of 100, the body is 102 high and the top half is 51, plus
    ' m_GradientOffset.
    rcTopHalf.Height = CInt(rcBody.Height / 2 + m_GradientOffset)
    Dim pthOutline As Drawing2D.GraphicsPath = RoundRectangle(rcBody, 0, TPFormCorners.All)
    Dim pthTopHalf As Drawing2D.GraphicsPath = RoundRectangle(rcTopHalf, 0, TPFormCorners.All)

    ' The pill height is recomputed on every paint from the current client height minus a border
    ' at top and bottom. For example, 100 - 2*2 gives 96.
    m_PillHeight = Me.ClientRectangle.Height - (2 * m_BorderSize)
    Dim rcPill As New Rectangle(rcBody.X + m_BorderSize, rcBody.Y + m_BorderSize, rcBody.Width - (m_BorderSize * 2), m_PillHeight)
    Dim pthPill As Drawing2D.GraphicsPath = RoundRectangle(rcPill, m_CornerRadius, TPFormCorners.All)

    Dim BackgroundBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.BackColor, HighlightColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    Dim _glossBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rcBody, HighlightColor, Me.BackColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    Dim _highlightBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rcBody, HighlightColor, GradientStartColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

    ' With these factors, the gloss brush stays at its start colour (HighlightColor) for the first
    ' 30% of the height. It then shifts to BackColor between 30% and 70% and holds BackColor for
    ' the rest.
    Dim _blend As New System.Drawing.Drawing2D.Blend
    With _blend
      .Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
      .Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
    End With

    _glossBrush.Blend = _blend


    ' Gloss mode fills the whole body with the blended gloss, then lays a
    ' highlight-to-start-colour gradient over the top half.
    If Me.DrawGlossGradient = True Then
      pevent.Graphics.FillPath(_glossBrush, pthOutline)
      pevent.Graphics.FillPath(_highlightBrush, pthTopHalf)
    Else
      ' The default brush is freed before one of four replacements is chosen from the dark and
      ' invert flags. The gloss branch keeps the original brush until the shared Dispose below.
      BackgroundBrush.Dispose()
      If Me.DrawDarkGradient = True Then
        If Me.InvertDrawGradientFill = True Then
          BackgroundBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, GradientStartColor, GradientStopColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        Else
          BackgroundBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, GradientStopColor, GradientStartColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        End If
      Else
        If Me.InvertDrawGradientFill = True Then
          BackgroundBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, ShadowColor, GradientStartColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        Else
          BackgroundBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, HighlightColor, ShadowColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        End If
      End If
      Using pthFill As Drawing2D.GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
        pevent.Graphics.FillPath(BackgroundBrush, pthFill)
      End Using
    End If
    BackgroundBrush.Dispose()
    _glossBrush.Dispose()
    _highlightBrush.Dispose()
    pthOutline.Dispose()
    pthTopHalf.Dispose()
    pthPill.Dispose()

    PillColor = Color.FromArgb(255, HighlightColor.R, HighlightColor.G, HighlightColor.B)

    ' The outline uses the same blend, so it is white over the top 30%, fades to GradientStopColor
    ' by 70%, and stays dark below that.
    Dim outlineBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Color.White, OutlineColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    outlineBrush.Blend = _blend
    Dim penOutline As New Pen(outlineBrush)
    penOutline.Width = 1
    Using pthLine As Drawing2D.GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
      pevent.Graphics.DrawPath(penOutline, pthLine)
    End Using
    penOutline.Dispose() : penOutline = Nothing
    outlineBrush.Dispose()
  End Sub

  ''' <summary>
  ''' The width and height are reduced by one so the right and bottom edges land on the last pixel
  ''' row and column rather than just outside. The radius is capped at the reduced size. A radius of
  ''' 0 or less gives a plain rectangle and ignores the corner flags.
  ''' </summary>
  Private Function RoundRectangle _
 (ByVal r As Rectangle, ByVal radius As Integer, _
  ByVal corners As TPFormCorners) As Drawing2D.GraphicsPath

    Dim path As New Drawing2D.GraphicsPath
    r.Width = r.Width - 1
    r.Height = r.Height - 1

    If radius > r.Width Then radius = r.Width
    If radius > r.Height Then radius = r.Height

    ' Each AddArc uses a square of side radius, so the visible curve has half that radius. With
    ' radius 2, each corner arc spans 2x2 pixels.
    If radius <= 0 Then
      path.AddRectangle(r)
      Return path
    End If

    If (corners And TPFormCorners.TopLeft) = _
                    TPFormCorners.TopLeft Then
      path.AddArc( _
            r.Left, r.Top, _
            radius, radius, _
            180, 90)
    Else
      ' A corner that is not flagged gets a zero-length line at the exact corner point. The figure
      ' then runs straight into that corner before continuing.
      path.AddLine(r.Left, r.Top, r.Left, r.Top)
    End If

    If (corners And TPFormCorners.TopRight) = _
                   TPFormCorners.TopRight Then
      path.AddArc( _
            r.Right - radius, r.Top, _
            radius, radius, _
            270, 90)
    Else
      path.AddLine(r.Right, r.Top, r.Right, r.Top)
    End If

    If (corners And TPFormCorners.BottomRight) = _
                    TPFormCorners.BottomRight Then
      path.AddArc( _
            r.Right - radius, r.Bottom - radius, _
            radius, radius, _
            0, 90)
    Else
      path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
    End If

    If (corners And TPFormCorners.BottomLeft) = _
                    TPFormCorners.BottomLeft Then
      path.AddArc( _
            r.Left, r.Bottom - radius, _
            radius, radius, _
            90, 90)
    Else
      path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
    End If

    path.CloseFigure()
    Return path
  End Function

  ''' <summary>
  ''' Each channel loses the given percent of its own value while alpha is kept, so results stay
  ''' within 0..255. Channel 200 at 25% becomes 200 - 50 = 150. Percent values outside 0..100 throw.
  ''' </summary>
  Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) _
     As Color
    If percent < 0 OrElse percent > 100 Then
      Throw New ArgumentOutOfRangeException("percent")
    End If

    Dim alpha As Integer = colorIn.A
    Dim r As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
    Dim g As Integer = colorIn.G - CInt(colorIn.G / 100 * percent)
    Dim b As Integer = colorIn.B - CInt(colorIn.B / 100 * percent)

    Return Color.FromArgb(alpha, r, g, b)
  End Function

  ''' <summary>
  ''' Each channel moves the given percent of the way toward 255. Channel 200 at 25% gains
  ''' CInt(13.75) = 14 and becomes 214. At 100% every channel becomes 255.
  ''' </summary>
  Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) _
     As Color
    If percent < 0 OrElse percent > 100 Then
      Throw New ArgumentOutOfRangeException("percent")
    End If

    Dim alpha As Integer = colorIn.A
    Dim r As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
    Dim g As Integer = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
    Dim b As Integer = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)

    Return Color.FromArgb(alpha, r, g, b)
  End Function

  ''' <summary>
  ''' Flag values, so corners combine with Or and are tested with And. All equals 15.
  ''' </summary>
  <System.Flags()> _
  Public Enum TPFormCorners
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    All = TopLeft Or TopRight Or BottomLeft Or BottomRight
  End Enum


#End Region

End Class
