' Paints a panel background with GDI+ gradients and a rounded "pill" box, driven by appearance
' properties shown in the designer. Each property setter stores its field and calls Invalidate, so
' every change leads back to OnPaintBackground. That method builds its colours from BackColor
' through DarkenColor and LightenColor, lays out rectangles, gets paths from RoundRectangle and
' fills them in a fixed order. The pill's bounds are written to the public PillRect field during
' that paint. The TPStyle object from TPStyle.GetInstance is watched through WithEvents; its
' FlatStyle flag is read only when OverrideDefaultStyle is True, and the reference is dropped when
' the panel is disposed.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class TPPanel
    Inherits Panel

    Private contentRect As Rectangle
    Private m_DisplayText As String
    Private m_CornerRadius As Integer = 8
    Private m_PillHeight As Integer = 8
    Private m_RoundCorners As TPFormCorners
    Private m_TextAlign As ContentAlignment = ContentAlignment.MiddleRight
    Private m_DrawPill As Boolean = True
    Private m_FillArea As Boolean = False
    Private m_FillRectangle As Boolean = False
    Private m_BorderSize As Integer = 15
    Private m_InsetTop As Integer = 0
    Private m_GradientOffset As Integer = 0
    Private m_DrawGlossGradient As Boolean = True
    Private m_invertGradient As Boolean = False
    Private m_darkGradient As Boolean = False
    Private m_invertPillGradient As Boolean = False
    Private m_drawSolidPill As Boolean = False
    Private m_fillSolidPill As Boolean = False
    Private m_PillFillColor As Color = Color.White
    Private m_UseManualColorBounds As Boolean
    Private m_ManualDarkColor As Color = Color.White
    Private m_ManualLightColor As Color = Color.White
    Private m_OverrideDefaultStyle As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so tpstyleChanged can handle its StyleChanged event; assigning Nothing
    ''' later detaches that handler again.
    ''' </summary>
    Private WithEvents m_tpStyle As TPStyle = TPStyle.GetInstance
    ''' <summary>
    ''' Set to the pill rectangle (r3) in client coordinates on every background paint, so other
    ''' code sees the bounds from the last paint; it stays empty until the first paint.
    ''' </summary>
    Public PillRect As Rectangle

#Region "Public Methods"

    ''' <summary>
    ''' When FillArea is True this value is overwritten on each paint, so a value set here only
    ''' takes effect while FillArea is False.
    ''' </summary>
    <Category("Appearance"), _
        Description("Defines thw height of the PillBox."), _
        DefaultValue(8)> _
    Public Property PillHeight() As Integer
        Get
            Return m_PillHeight
        End Get
        Set(ByVal value As Integer)
            ' The equality guard skips a repaint when the value is unchanged; most setters below
            ' use the same pattern, and Invalidate routes the change through OnPaintBackground.
            If m_PillHeight = value Then Return
            m_PillHeight = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The value is added to half of r1's height when OnPaintBackground computes the height of r2.
    ''' </summary>
    <Description("Defines the X offset of the pill."), _
    Category("Appearance"), _
    DefaultValue(0)> _
    Public Property PillGradientOffset() As Integer
        Get
            Return m_GradientOffset
        End Get
        Set(ByVal value As Integer)
            If m_GradientOffset = value Then Return
            m_GradientOffset = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Used as a pixel inset on the left, right and top of the pill; when FillArea is True it is
    ''' also taken off the bottom.
    ''' </summary>
    <Category("Appearance"), _
        DefaultValue(15), _
        Description("Defines the border around the PillBox.")> _
    Public Property PillInset() As Integer
        Get
            Return m_BorderSize
        End Get
        Set(ByVal value As Integer)
            If m_BorderSize = value Then Return
            m_BorderSize = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Pushes the pill down by this many pixels on top of PillInset, without moving its left or
    ''' right edges.
    ''' </summary>
    <Description("Defines the top inset value of the pillbox"), _
    DefaultValue(0), _
    Category("Appearance")> _
    Public Property PillInset_Top() As Integer
        Get
            Return m_InsetTop
        End Get
        Set(ByVal value As Integer)
            If m_InsetTop = value Then Return
            m_InsetTop = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        DefaultValue(True), _
        Description("Draw the pill")> _
    Public Property DrawPill() As Boolean
        Get
            Return m_DrawPill
        End Get
        Set(ByVal value As Boolean)
            If m_DrawPill = value Then Return
            m_DrawPill = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Invert the gradient of the pill"), _
        DefaultValue(False)> _
    Public Property InvertPillGradient() As Boolean
        Get
            Return m_invertPillGradient
        End Get
        Set(ByVal value As Boolean)
            ' Unlike the other setters there is no equality guard here, so every assignment
            ' triggers a repaint.
            m_invertPillGradient = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Draw the gradient fill"), _
        DefaultValue(True)> _
    Public Property DrawGlossGradient() As Boolean
        Get
            Return m_DrawGlossGradient
        End Get
        Set(ByVal value As Boolean)
            If m_DrawGlossGradient = value Then Return
            m_DrawGlossGradient = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("Draws a fill on the rectangle"), _
    DefaultValue(False)> _
    Public Property FillRectangle() As Boolean
        Get
            Return m_FillRectangle
        End Get
        Set(ByVal value As Boolean)
            If (m_FillRectangle = value) Then Return
            m_FillRectangle = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("Draws a fill on the rectangle"), _
    DefaultValue(False)> _
    Public Property FillSolidPill() As Boolean
        Get
            Return m_fillSolidPill
        End Get
        Set(ByVal value As Boolean)
            If (m_fillSolidPill = value) Then Return
            m_fillSolidPill = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("The color of the filled pill.")> _
    Public Property PillFillColor() As Color
        Get
            Return m_PillFillColor
        End Get
        Set(ByVal value As Color)
            If m_PillFillColor = value Then Return
            m_PillFillColor = value
            Me.Invalidate()
        End Set
    End Property


    <Category("Appearance"), _
    Description("Draw the gradient fill"), _
    DefaultValue(False)> _
    Public Property DrawDarkGradient() As Boolean
        Get
            Return m_darkGradient
        End Get
        Set(ByVal value As Boolean)
            If m_darkGradient = value Then Return
            m_darkGradient = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        Description("Draw the gradient fill upsidedown"), _
        DefaultValue(False)> _
    Public Property InvertDrawGradientFill() As Boolean
        Get
            Return m_invertGradient
        End Get
        Set(ByVal value As Boolean)
            If m_invertGradient = value Then Return
            m_invertGradient = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The manual colours are only read when DrawGlossGradient, DrawDarkGradient and
    ''' InvertDrawGradientFill are all False.
    ''' </summary>
    <Category("Appearance"), _
    Description("Draw the gradient upsidedown with colors set from property window"), _
        DefaultValue(False)> _
    Public Property UseManualColorBounds() As Boolean
        Get
            Return m_UseManualColorBounds
        End Get
        Set(ByVal value As Boolean)
            If m_UseManualColorBounds = value Then Return
            m_UseManualColorBounds = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("The dark color of the gradient if UseManualColorBounds is set to True.")> _
    Public Property DarkGradientColor() As Color
        Get
            Return m_ManualDarkColor
        End Get
        Set(ByVal value As Color)
            If m_ManualDarkColor = value Then Return
            m_ManualDarkColor = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
       Description("The light color of the gradient if UseManualColorBounds is set to True.")> _
    Public Property LightGradientColor() As Color
        Get
            Return m_ManualLightColor
        End Get
        Set(ByVal value As Color)
            If m_ManualLightColor = value Then Return
            m_ManualLightColor = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("Draws the pill without a gradient."), _
    DefaultValue(False)> _
    Public Property DrawSolidPill() As Boolean
        Get
            Return m_drawSolidPill
        End Get
        Set(ByVal value As Boolean)
            If m_drawSolidPill = value Then Return
            m_drawSolidPill = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("Fill the entire form with the pill"), _
    DefaultValue(False)> _
    Public Property FillArea() As Boolean
        Get
            Return m_FillArea
        End Get
        Set(ByVal value As Boolean)
            If m_FillArea = value Then Return
            m_FillArea = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When True, OnPaintBackground skips all gradient and pill drawing and paints a flat BackColor
    ''' with a gray left and right border instead.
    ''' </summary>
    <Category("Appearance"), _
        Description("Ignore any TPStyle associated with this panel"), _
        DefaultValue(False)> _
    Public Property OverrideDefaultStyle() As Boolean
        Get
            Return m_OverrideDefaultStyle
        End Get
        Set(ByVal value As Boolean)
            If m_OverrideDefaultStyle = value Then Return
            m_OverrideDefaultStyle = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Passed to RoundRectangle for the pill outline, where it is clamped to the pill size, and to
    ''' FillRoundedRectangle as the corner diameter of the inner fill.
    ''' </summary>
    <Category("Appearance"), _
    Description("Defines the radius of the controls RoundedCorners."), _
    DefaultValue(8)> _
    Public Property CornerRadius() As Integer
        Get
            Return m_CornerRadius
        End Get
        Set(ByVal value As Integer)
            If m_CornerRadius = value Then Return
            m_CornerRadius = value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
        DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
        Description("Gets/sets the display text.")> _
    Public Property PillText() As String
        Get
            Return m_DisplayText
        End Get
        Set(ByVal value As String)
            If m_DisplayText = value Then Return
            m_DisplayText = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Specifies which corners of the control are round.
    ''' </summary>
    ''' <remarks>
    ''' If all corners are round set to All. Use bit operators to 
    ''' combine corners. For example TopRight Or TopLeft.
    ''' This property can be set by using the UI Type Editor for this property.
    ''' </remarks>
    <Description("Gets/sets the corners of the control to round."), _
     Category("Appearance"), _
     Editor(GetType(RoundCornersEditor), GetType(System.Drawing.Design.UITypeEditor)), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible), _
     DefaultValue(GetType(TPFormCorners), "None")> _
    Public Property RoundCorners() As TPFormCorners
        Get
            Return m_RoundCorners
        End Get
        Set(ByVal value As TPFormCorners)
            If m_RoundCorners = value Then Return
            m_RoundCorners = value
            Invalidate()
        End Set
    End Property

    <Description("The alignment of the text that will be displayed in the face of the control."), _
     DefaultValue(GetType(ContentAlignment), "MiddleRight"), _
     Category("Appearance")> _
    Public Property TextAlign() As ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            ' Enum.IsDefined accepts only the named ContentAlignment members; any other integer
            ' value is rejected with InvalidEnumArgumentException before the field changes.
            If Not ([Enum].IsDefined(GetType(ContentAlignment), value)) Then _
            Throw New InvalidEnumArgumentException("value", value, GetType(ContentAlignment))
            If m_TextAlign = value Then Return
            m_TextAlign = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Specifies the constants that define which corners on the form are round.
    ''' </summary>
    <Flags()> _
    Public Enum TPFormCorners
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        ''' <summary>
        ''' All works out to 15, which sets every corner bit so RoundRectangle rounds all four
        ''' corners.
        ''' </summary>
        All = TopLeft + TopRight + BottomLeft + BottomRight
    End Enum

#End Region

    Public Sub New()
        Me.InitializeComponent()
        ' ResizeRedraw is needed because the gradients span the whole client area; without it a
        ' resize would repaint only the newly exposed strip and leave stale gradient bands.
        Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or _
            ControlStyles.AllPaintingInWmPaint Or ControlStyles.StandardClick Or _
            ControlStyles.Selectable Or ControlStyles.OptimizedDoubleBuffer, True)

        Me.updateControlStyle()
    End Sub

    ''' <summary>
    ''' Paints the whole look of the control. The order is: pick a mode, derive colours, lay out r1,
    ''' r2 and r3, fill the background gradients, outline the pill, optionally fill its inside, then
    ''' dispose every GDI+ object it created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Gradient brushes cannot be built on an empty rectangle, so painting stops here for a
        ' zero-sized panel.
        If Me.ClientRectangle.Width = 0 OrElse Me.ClientRectangle.Height = 0 Then Exit Sub
        ' A transparent BackColor is handed to the base class so the parent shows through; no
        ' gradient or pill is drawn in that case.
        If BackColor = Color.Transparent Then
            MyBase.OnPaintBackground(pevent)
            Return
        End If

        If OverrideDefaultStyle = False Then
        Else
            ' Setting these properties from inside a paint calls Invalidate whenever a value
            ' actually changes, so the first flat-style paint queues one more paint; later ones
            ' hit the equality guards and do nothing.
            If m_tpStyle.FlatStyle = True Then
                InvertDrawGradientFill = False
                DrawGlossGradient = False
                DrawDarkGradient = True
            End If
            Dim bg As New SolidBrush(Me.BackColor)
            pevent.Graphics.FillRectangle(bg, Me.ClientRectangle)
            bg.Dispose()
            Dim borderPen As Pen = New Pen(Color.Gray)
            borderPen.Width = 1.0F
            borderPen.Alignment = PenAlignment.Inset
            Dim borderRect As Rectangle = Me.ClientRectangle
            ' Inflate(0, 1) moves the top up by one pixel and adds two to the height, so on a 300
            ' by 200 client the border path runs from y = -1 to y = 200 and only its left and
            ' right edges land inside the client.
            borderRect.Inflate(0, 1)
            Dim path As Object = RoundRectangle(borderRect, 0, TPFormCorners.All)

            pevent.Graphics.DrawPath(borderPen, path)
            borderPen.Dispose()
            path.Dispose()
            Exit Sub
        End If
        Dim b As New SolidBrush(Me.BackColor)
        pevent.Graphics.Clear(BackColor)

        b.Dispose()
        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias


        ' Example with BackColor (100, 150, 200): darkColor is (90, 135, 180) and lighterColor is
        ' (178, 202, 228), because CInt rounds a .5 to the even number.
        Dim darkColor As Color = Me.DarkenColor(Me.BackColor, 10)

        Dim darkerColor As Color = Me.DarkenColor(Me.BackColor, 25)
        Dim lightColor As Color = Me.LightenColor(Me.BackColor, 25)
        Dim lighterColor As Color = Me.LightenColor(Me.BackColor, 50)
        Dim reflectionColor As Color = lightColor

        ' r1 is the client grown by one pixel on each side, so a 300 by 200 client gives (-1, -1,
        ' 302, 202). This makes the fills reach every edge after RoundRectangle trims one pixel
        ' from the width and height.
        Dim r1 As Rectangle = Me.ClientRectangle
        r1.X -= 1
        r1.Y -= 1
        r1.Width += 2
        r1.Height += 2
        Dim r2 As Rectangle = r1

        ' With the 302 by 202 r1 above and an offset of 0, r2 keeps r1's top and gets a height of
        ' 101.
        r2.Height = CInt((r1.Height / 2) + PillGradientOffset)

        Dim p1G As GraphicsPath = RoundRectangle(r1, 0, TPFormCorners.All)
        Dim p1 As GraphicsPath = RoundRectangle(r2, 0, TPFormCorners.All)
        ' The field is written directly rather than through PillHeight, so no Invalidate is raised
        ' from inside the paint. Example: a height of 200 with PillInset 15 and PillInset_Top 0
        ' gives 200 - 30 - 0 = 170, and Math.Max keeps it at 1 or more.
        If Me.FillArea Then
            Me.m_PillHeight = Math.Max(1, Me.ClientRectangle.Height - (2 * Me.PillInset) - Me.m_InsetTop)
        End If
        ' r3 is the pill box. Example: a 300 by 200 client with PillInset 15, PillInset_Top 0 and
        ' PillHeight 8 gives r3 = (14, 14, 272, 8). Every pill brush below is built on r3, so its
        ' width and height must stay above zero; the width is kept at 1 or more on a narrow panel.
        Dim r3 As Rectangle = New Rectangle(r1.X + Me.PillInset, r1.Y + PillInset + PillInset_Top, Math.Max(1, r1.Width - PillInset * 2), m_PillHeight)
        Me.PillRect = r3


        Dim p As GraphicsPath = RoundRectangle(r3, m_CornerRadius, TPFormCorners.All)
        ' b1 covers the client, b2 covers r1 and b3 covers r2; all three are disposed at the end
        ' of the method.
        Dim b1 As New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, lighterColor, LinearGradientMode.Vertical)
        Dim b2 As New LinearGradientBrush(r1, lighterColor, lightColor, LinearGradientMode.Vertical)
        Dim b3 As New LinearGradientBrush(r2, Me.BackColor, darkColor, LinearGradientMode.Vertical)

        Dim pillBrush As Brush
        ' The pill outline brush is a dark-to-light vertical gradient, its reverse when
        ' InvertPillGradient is set, or a single flat colour when DrawSolidPill is set. That flat
        ' colour is darkerColor darkened by another 50%, so a red of 200 becomes 150 and then 75.
        If Not m_drawSolidPill Then
            If Not Me.m_invertPillGradient Then
                Dim b4 As New LinearGradientBrush(r3, darkColor, lighterColor, LinearGradientMode.Vertical)
                pillBrush = b4
            Else
                Dim b4 As New LinearGradientBrush(r3, lighterColor, darkColor, LinearGradientMode.Vertical)
                pillBrush = b4
            End If
        Else
            Dim b4 As New LinearGradientBrush(r3, DarkenColor(darkerColor, 50), DarkenColor(darkerColor, 50), LinearGradientMode.Vertical)
            pillBrush = b4
        End If

        ' In this blend b2 stays at lighterColor for the top 30% of r1, then moves towards
        ' lightColor until the 70% mark.
        Dim blend As Blend = New Blend()
        blend.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
        blend.Factors = New Single() {0.0F, 0.0F, 1.0F, 2.0F}
        b2.Blend = blend
        ' Gloss mode fills the client with b1 using a banded blend, then fills r1 with b2 on top
        ' of it.
        If Me.DrawGlossGradient Then
            blend = New Blend()
            blend.Positions = New Single() {0.0F, 0.1F, 0.2F, 0.3F, 0.8F, 1.0F}
            blend.Factors = New Single() {0.0F, 0.9F, 0.9F, 0.1F, 0.1F, 1.0F}
            b1.Blend = blend
            Using clientPath As GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
                pevent.Graphics.FillPath(b1, clientPath)
            End Using
            pevent.Graphics.FillPath(b2, p1G)
        Else
            ' b1 is disposed and rebuilt in every branch below, so it is valid again for the
            ' FillPath after this block and for the Dispose at the end.
            b1.Dispose()
            If Me.DrawDarkGradient Then
                If (Me.InvertDrawGradientFill) Then
                    b1 = New LinearGradientBrush(Me.ClientRectangle, reflectionColor, darkColor, LinearGradientMode.Vertical)
                Else
                    b1 = New LinearGradientBrush(Me.ClientRectangle, darkColor, reflectionColor, LinearGradientMode.Vertical)
                End If
            Else
                If Me.InvertDrawGradientFill Then
                    b1 = New LinearGradientBrush(Me.ClientRectangle, darkColor, lightColor, LinearGradientMode.Vertical)
                    ' In this branch the pill brush chosen earlier is thrown away, so
                    ' DrawSolidPill and InvertPillGradient have no effect here; the old brush is
                    ' disposed before it is replaced.
                    pillBrush.Dispose()
                    pillBrush = New LinearGradientBrush(r3, lighterColor, darkerColor, LinearGradientMode.Vertical)

                Else
                    If Me.UseManualColorBounds Then
                        b1 = New LinearGradientBrush(Me.ClientRectangle, Me.LightGradientColor, Me.DarkGradientColor, LinearGradientMode.Vertical)
                    Else
                        b1 = New LinearGradientBrush(Me.ClientRectangle, lighterColor, darkColor, LinearGradientMode.Vertical)
                    End If
                End If
            End If
            ' Here b2 is painted first and b1 over it across r1, so the b1 gradient chosen above
            ' is the one that shows.
            pevent.Graphics.FillPath(b2, p1G)
            Using r1Path As GraphicsPath = RoundRectangle(r1, 0, TPFormCorners.All)
                pevent.Graphics.FillPath(b1, r1Path)
            End Using
        End If
        Dim pillPen
        ' The pen takes its colours from the pill brush at the default width of 1, and Inset
        ' alignment keeps the stroke inside the pill path.
        If Me.DrawPill Then
            pillPen = New Pen(pillBrush)
            pillPen.Alignment = PenAlignment.Inset
            pevent.Graphics.DrawPath(pillPen, p)
            pillPen.Dispose()

        End If

        ' The inner fill sits 3 pixels inside the pill. With r3 = (14, 14, 272, 8) its bounds are
        ' (17, 17, 266, 2).
        If Me.FillRectangle Then
            Dim pillFillBrush As LinearGradientBrush

            If m_fillSolidPill = True Then
                pillFillBrush = New LinearGradientBrush(r3, m_PillFillColor, m_PillFillColor, LinearGradientMode.Vertical)
            Else


                ' The two colours passed here are replaced by InterpolationColors below;
                ' GetPillColors returns seven colours to match the seven blend positions.
                pillFillBrush = New LinearGradientBrush(r3, Color.LightSkyBlue, Color.SteelBlue, LinearGradientMode.Vertical)
                Dim cb As ColorBlend = New ColorBlend(7)
                cb.Colors = Me.GetPillColors

                cb.Positions = New Single() {0.0F, 0.2F, 0.4F, 0.5F, 0.6F, 0.8F, 1.0F}
                pillFillBrush.InterpolationColors = cb
            End If

            Dim pillFillBounds As Rectangle = New Rectangle(r3.X + 3, r3.Y + 3, r3.Width - 6, r3.Height - 6)
            Dim pillFillPath As GraphicsPath = Me.RoundRectangle(pillFillBounds, Me.CornerRadius - 6, TPFormCorners.All)
            FillRoundedRectangle(pevent.Graphics, pillFillBounds, Me.CornerRadius, pillFillBrush)

            ' Traces the inner rounded path (radius CornerRadius - 6) with a 2-pixel pen made from
            ' the same brush, on top of the filled shape.
            Dim p2 As Pen = New Pen(pillFillBrush)
            p2.Width = 2.0F
            pevent.Graphics.DrawPath(p2, pillFillPath)
            p2.Dispose()
            pillFillPath.Dispose()
            pillFillBrush.Dispose()

        End If


        ' Frees every brush and path still held; pillBrush may be the replacement made in the
        ' inverted-fill branch.
        b1.Dispose()
        b2.Dispose()
        b3.Dispose()
        pillBrush.Dispose()
        p1G.Dispose()
        p1.Dispose()
        p.Dispose()


    End Sub


    ''' <summary>
    ''' Builds a rounded rectangle from seven shapes: four quarter pies of diameter d in the
    ''' corners, a full-width middle band, and a top and a bottom strip between the pies. Example: r
    ''' = (10, 10, 100, 40) and d = 8 gives pies at x 10 and 102, y 10 and 42, a middle band (10,
    ''' 14, 100, 32) and strips (14, 10, 92, 4) and (14, 46, 92, 4). The caller's smoothing mode is
    ''' restored at the end.
    ''' </summary>
    Public Sub FillRoundedRectangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal d As Integer, ByVal b As Brush)
        ' Smooth graphics is nice.
        Dim oldSmoothingMode As SmoothingMode
        oldSmoothingMode = g.SmoothingMode
        g.SmoothingMode = SmoothingMode.HighSpeed

        ' Fill the path for the rectangle.
        g.FillPie(b, r.X, r.Y, d, d, 180, 90)
        g.FillPie(b, r.X + r.Width - d, _
                  r.Y, d, d, 270, 90)
        g.FillPie(b, r.X, r.Y + _
                  r.Height - d, d, d, 90, 90)
        g.FillPie(b, r.X + r.Width - d, _
                  r.Y + r.Height - d, d, _
                  d, 0, 90)
        ' CInt on d / 2 rounds an odd diameter to the even neighbour (9 gives 4), which can leave
        ' one-pixel seams against the pies.
        g.FillRectangle(b, CInt(r.X + (d / 2)), r.Y, _
                        r.Width - d, CInt(d / 2))
        g.FillRectangle(b, r.X, CInt(r.Y + (d / 2)), _
                        r.Width, r.Height - d)
        g.FillRectangle(b, CInt(r.X + (d / 2)), CInt(r.Y + _
                        r.Height - (d / 2)), r.Width - _
                        d, CInt(d / 2))

        ' Restore old graphics state.
        g.SmoothingMode = oldSmoothingMode
    End Sub

    ''' <summary>
    ''' Returns seven shades from BackColor lightened by 90, 85, 80, 85, 90, 95 and 100 percent, in
    ''' the order of the blend positions 0 to 1. The darkest shade falls at 0.4 and the 100 percent
    ''' entry is pure white in each channel.
    ''' </summary>
    Private Function GetPillColors() As Color()

        Return New Color() {LightenColor(Me.BackColor, 90), LightenColor(Me.BackColor, 85), LightenColor(Me.BackColor, 80), LightenColor(Me.BackColor, 85), LightenColor(Me.BackColor, 90), LightenColor(Me.BackColor, 95), LightenColor(Me.BackColor, 100)}
    End Function


    ''' <summary>
    ''' All drawing is done in OnPaintBackground; this override only passes through to the base
    ''' class.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Reacts to StyleChanged from the TPStyle instance by running the same routine as the
    ''' constructor and VisibleChanged.
    ''' </summary>
    Private Sub tpstyleChanged() Handles m_tpStyle.StyleChanged
        updateControlStyle()
    End Sub

    Private Sub updateControlStyle()

        Dim c As Control

        For Each c In Me.Controls
        Next
    End Sub


    ''' <summary>
    ''' Returns a closed path for r, with the corners chosen in corners drawn as arcs. The radius
    ''' value is used as the arc's full width and height, so it acts as a diameter. The caller owns
    ''' and must dispose the returned path.
    ''' </summary>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As TPFormCorners) As GraphicsPath
        ' Rectangle.Right and Bottom are one past the last pixel, so trimming a pixel keeps the
        ' path's right and bottom edges on pixels inside r.
        r.Width -= 1
        r.Height -= 1
        ' The radius is clamped to the trimmed size. Example: the pill (14, 14, 272, 8) trims to a
        ' height of 7, so a radius of 8 becomes 7.
        If radius > r.Width Then
            radius = r.Width
        End If
        If radius > r.Height Then
            radius = r.Height
        End If

        Dim path As GraphicsPath = New GraphicsPath()
        ' A radius of 0 or less, as the background calls use, gives a plain rectangle with no
        ' arcs.
        If (radius <= 0) Then
            path.AddRectangle(r)
        Else
            ' Top left corner.
            If ((corners And TPFormCorners.TopLeft) = TPFormCorners.TopLeft) Then
                path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
            Else
                ' A corner that is not selected adds a zero-length line at the exact corner point,
                ' so the outline passes through a sharp corner there.
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            End If

            ' Top right corner.
            If ((corners And TPFormCorners.TopRight) = TPFormCorners.TopRight) Then
                path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            End If

            ' Bottom right corner.
            If ((corners And TPFormCorners.BottomRight) = TPFormCorners.BottomRight) Then
                path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            End If

            ' Bottom left corner.
            If ((corners And TPFormCorners.BottomLeft) = TPFormCorners.BottomLeft) Then
                path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If
            ' The corners are added clockwise from top left; CloseFigure joins bottom left back to
            ' top left.
            path.CloseFigure()
        End If


        Return path
    End Function

    ''' <summary>
    ''' Moves each RGB channel towards 0 by percent of its own value and keeps alpha unchanged;
    ''' results stay between 0 and 255 for any percent in range.
    ''' </summary>
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Values outside 0 to 100 would push channels out of range for Color.FromArgb, so they are
        ' rejected here.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        ' Example: R = 200 and percent = 25 gives 200 - CInt(50) = 150. The rounding follows CInt,
        ' so 12.5 becomes 12.
        Dim red As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
        Dim green As Integer = colorIn.G - CInt(colorIn.G / 100 * percent)
        Dim blue As Integer = colorIn.B - CInt(colorIn.B / 100 * percent)

        Return Color.FromArgb(alpha, red, green, blue)
    End Function

    ''' <summary>
    ''' Moves each RGB channel towards 255 by percent of the remaining gap and keeps alpha
    ''' unchanged; 100 percent gives 255.
    ''' </summary>
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        ' Example: R = 200 and percent = 50 gives 200 + CInt(27.5) = 228, because CInt rounds 27.5
        ' to the even 28.
        Dim red As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        Dim green As Integer = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        Dim blue As Integer = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)

        Return Color.FromArgb(alpha, red, green, blue)
    End Function


    Private Sub TPPanel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        updateControlStyle()
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing unhooks tpstyleChanged from the TPStyle instance, so
    ''' no style events reach a disposed panel.
    ''' </summary>
    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        m_tpStyle = Nothing
    End Sub

End Class
