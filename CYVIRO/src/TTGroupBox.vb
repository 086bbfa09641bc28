' A group box that draws itself. It measures the caption with TextRenderer, places a caption
' rectangle and a rounded box either below the caption or with its top edge running through it
' (TitleInBorder), then strokes and fills the box with a solid colour or a stepped vertical
' gradient. For an in-border caption it paints over the border segment behind the text before
' drawing the centred, ellipsis-trimmed caption. The border colour, text back colour, thickness
' and radius setters repaint only on change. The other setters just store the value, which appears
' at the next paint, and a click moves focus to the box.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Public Class TTGroupBox

#Region " Construction "

  ''' <summary>
  ''' The user-paint and double-buffer styles make OnPaint responsible for the whole surface,
  ''' redrawn on every resize.
  ''' </summary>
  Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.ResizeRedraw Or _
                 ControlStyles.UserPaint Or _
                 ControlStyles.OptimizedDoubleBuffer, True)
    Me.UpdateStyles()

  End Sub
#Enable Warning BC42105, BC42111 ' Function doesn't return a value on all code paths, Function doesn't return a value on all code paths. Are you missing a 'Return' statement?

#End Region


#Region " Private Vars "
  ''' <summary>
  ''' Black with alpha 130 of 255, so the default border is semi-transparent over whatever lies
  ''' beneath.
  ''' </summary>
  Private _BorderColor As Color = Color.FromArgb(130, 0, 0, 0)
  Private _TextBackColor As Color = Color.White
  ''' <summary>
  ''' Passed straight to RoundRectangle as the arc square size, so the default 12 gives corners with
  ''' a 6-pixel curve.
  ''' </summary>
  Private _CornerRadius As Integer = 12
  Private _BorderThickness As Integer = 1
  Private _TitleInBorder As Boolean = False
  Private _BoxColor As Color = Color.FromArgb(228, 228, 228)
  Private _DrawGradientBox As Boolean = False
  Private _GradientColor1 As Color = New Color
  Private _GradientColor2 As Color = New Color
#End Region


#Region " Props "
  Public Property BorderColor() As Color
    Get
      Return _BorderColor
    End Get
    Set(ByVal Value As Color)
      ' An unchanged value returns before Invalidate, which avoids a redundant repaint. The
      ' thickness and radius setters do the same.
      If Value = _BorderColor Then
        Exit Property
      End If
      _BorderColor = Value
      Me.Invalidate()
    End Set
  End Property

  Public Property TextBackColor() As Color
    Get
      Return _TextBackColor
    End Get
    Set(ByVal Value As Color)
      If Value = _TextBackColor Then
        Exit Property
      End If
      _TextBackColor = Value
      Me.Invalidate()
    End Set
  End Property

  Public Property BorderThickness() As Integer
    Get
      Return _BorderThickness
    End Get
    Set(ByVal Value As Integer)
      If _BorderThickness = Value Then
        Exit Property
      End If
      _BorderThickness = Value
      Me.Invalidate()
    End Set
  End Property

  Public Property CornerRadius() As Integer
    Get
      Return _CornerRadius
    End Get
    Set(ByVal Value As Integer)
      If _CornerRadius = Value Then
        Exit Property
      End If
      _CornerRadius = Value
      Me.Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' This setter does not invalidate, so a new colour appears only when something else causes a
  ''' repaint. The same holds for the gradient and title setters below.
  ''' </summary>
  Public Property BoxColor() As Color
    Get
      Return _BoxColor
    End Get
    Set(ByVal Value As Color)
      _BoxColor = Value
    End Set
  End Property

  Public Property DrawGradientBox() As Boolean
    Get
      Return _DrawGradientBox
    End Get
    Set(ByVal Value As Boolean)
      _DrawGradientBox = Value
    End Set
  End Property

  Public Property GradientColor1() As Color
    Get
      Return _GradientColor1
    End Get
    Set(ByVal Value As Color)
      _GradientColor1 = Value
    End Set
  End Property

  Public Property GradientColor2() As Color
    Get
      Return _GradientColor2
    End Get
    Set(ByVal Value As Color)
      _GradientColor2 = Value
    End Set
  End Property

  Public Property TitleInBorder() As Boolean
    Get
      Return _TitleInBorder
    End Get
    Set(ByVal Value As Boolean)
      _TitleInBorder = Value
    End Set
  End Property

  ''' <summary>
  ''' The attribute only tells the designer which font counts as the default. The getter and setter
  ''' just pass through to the base Font.
  ''' </summary>
  <System.ComponentModel.DefaultValue(GetType(System.Drawing.Font), "Tahoma, 9pt, style=Bold")> _
  Public Overrides Property Font() As System.Drawing.Font
    Get
      Return MyBase.Font
    End Get
    Set(ByVal Value As System.Drawing.Font)
      MyBase.Font = Value
    End Set
  End Property
#End Region


#Region " Overrides "
  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    Dim szCaption As Size = TextRenderer.MeasureText(Me.Text, Me.Font)
    Dim drawBox As Rectangle = Me.ClientRectangle
    Dim drawRectAdjust As New Rectangle(drawBox.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
    ' The caption width gets an 8% margin, so a caption measured at 100 pixels gets a 108-pixel
    ' rectangle.
    Dim textRect As New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y, CInt(szCaption.Width * 1.08), szCaption.Height)
    Dim drawPen As Pen = New Pen(_BorderColor)
    Dim drawFormat As New StringFormat
    drawFormat.Alignment = StringAlignment.Center
    drawFormat.Trimming = StringTrimming.EllipsisCharacter
    drawPen.Width = Me._BorderThickness
    e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

    ' For an in-border title, the caption is inset 14 pixels and the box top drops by half the
    ' caption height plus one, so the top border crosses the text. With a caption height of 16,
    ' the box starts 9 pixels lower and is 9 shorter.
    If Me._TitleInBorder Then
      textRect.X += 14
      textRect.Y += 1
      drawRectAdjust.Y = drawRectAdjust.Y + (szCaption.Height / 2) + 1
      drawRectAdjust.Height = drawRectAdjust.Height - ((szCaption.Height / 2) + 1)
    Else
      ' Otherwise the box begins wholly below the caption with a 2-pixel gap. A caption height of
      ' 16 moves the box top down by 18.
      textRect.X += 5
      drawRectAdjust.Y += szCaption.Height + 2
      drawRectAdjust.Height = drawRectAdjust.Height - (szCaption.Height + 2)
    End If

    ' A caption wider than the box is cut back past the box edge by an extra 14 pixels. A caption
    ' ending at 214 against a box edge at 150 loses 78 pixels of width and ends at 136.
    If textRect.Right > drawRectAdjust.Right Then
      textRect.Width -= (textRect.Right - drawRectAdjust.Right) + 14
    End If

    'fill in box
    Dim path As GraphicsPath = RoundRectangle(drawRectAdjust, _CornerRadius)

    ' The outline is stroked before the fill, so the fill paints over the part of the stroke that
    ' lies inside the path.
    e.Graphics.DrawPath(drawPen, path)
    If Not _DrawGradientBox Then
      Using fillBrush As New SolidBrush(_BoxColor)
        e.Graphics.FillPath(fillBrush, path)
      End Using
    Else
      Dim _boxBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(drawRectAdjust, _GradientColor1, _GradientColor2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
      Dim _blend As New System.Drawing.Drawing2D.Blend
      With _blend
        .Factors = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
        ' Positions 0, 0.5, 0.5, 1 with factors 0, 0.3, 0.7, 1 blend GradientColor1 toward 30% of
        ' GradientColor2 by the middle. The colour then jumps to 70% at the same point and reaches
        ' GradientColor2 at the bottom, giving a hard step across the centre.
        .Positions = New Single() {0.0F, 0.5F, 0.5F, 1.0F}
      End With
      _boxBrush.Blend = _blend
      e.Graphics.FillPath(_boxBrush, path)
      _boxBrush.Dispose()
    End If
    ' The caption needs a clear gap in the top border, so that stretch is overdrawn in the
    ' control's back colour. The parent's colour is used when the control is transparent.
    If _TitleInBorder Then
      If Me.BackColor <> Color.Transparent Then
        drawPen.Color = Me.BackColor
      Else
        drawPen.Color = Me.Parent.BackColor
      End If
      ' The line runs along the box top, drawRectAdjust.Y, from the caption's left edge across its
      ' full width.
      e.Graphics.DrawLine(drawPen, textRect.Location.X, drawRectAdjust.Y, textRect.Location.X + textRect.Width, drawRectAdjust.Location.Y)
    End If

    Using textBrush As New SolidBrush(Me.ForeColor)
      ' The caption is centred within textRect, and text that does not fit is cut with an
      ' ellipsis.
      e.Graphics.DrawString(Me.Text, Me.Font, textBrush, textRect, drawFormat)
    End Using
    drawFormat.Dispose()
    path.Dispose()
    drawPen.Dispose()

  End Sub
#End Region

#Region " Drawing Functions "
  ''' <summary>
  ''' The width and height are trimmed by one so the right and bottom edges stay on visible pixels.
  ''' The radius is capped at the trimmed size, and a radius of zero or less falls back to a plain
  ''' rectangle. The four arcs run clockwise from the top-left, and CloseFigure joins the last arc
  ''' back to the first.
  ''' </summary>
  Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer) As GraphicsPath
    Dim path As New GraphicsPath
    r.Width = r.Width - 1
    r.Height = r.Height - 1
    If radius > r.Width Then radius = r.Width
    If radius > r.Height Then radius = r.Height
    If radius > 0 Then
      path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
      path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
      path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
      path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
      path.CloseFigure()
    Else
      path.AddRectangle(r)
    End If
    Return path
  End Function
  ''' <summary>
  ''' Each channel moves the given percent toward 255 while alpha is kept. Channel 100 at 50% gains
  ''' CInt(77.5) = 78 and becomes 178. Percent values outside 0..100 throw.
  ''' </summary>
  Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
    If percent < 0 OrElse percent > 100 Then
      Throw New ArgumentOutOfRangeException("percent")
    End If

    Dim alpha As Integer = colorIn.A
    Dim r As Integer = colorIn.R + CInt(((255 - colorIn.R) / 100) * percent)
    Dim g As Integer = colorIn.G + CInt(((255 - colorIn.G) / 100) * percent)
    Dim b As Integer = colorIn.B + CInt(((255 - colorIn.B) / 100) * percent)

    Return Color.FromArgb(alpha, r, g, b)
  End Function
  ''' <summary>
  ''' Each channel is reduced by the given percent of itself, keeping alpha. Channel 100 at 10%
  ''' becomes 90, and results never drop below 0.
  ''' </summary>
  Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
    If percent < 0 OrElse percent > 100 Then
      Throw New ArgumentOutOfRangeException("percent")
    End If

    Dim alpha As Integer = colorIn.A
    Dim r As Integer = colorIn.R - CInt((colorIn.R / 100) * percent)
    Dim g As Integer = colorIn.G - CInt((colorIn.G / 100) * percent)
    Dim b As Integer = colorIn.B - CInt((colorIn.B / 100) * percent)

    Return Color.FromArgb(alpha, r, g, b)
  End Function
#End Region

  ''' <summary>
  ''' A click moves keyboard focus to the group box itself.
  ''' </summary>
  Private Sub TTGroupBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
    Me.Focus()
  End Sub

End Class
