' A Windows Forms panel that paints its own background in one of three ways, chosen by the shared
' TTStyle instance and OverrideDefaultStyle. The first is the standard background with an optional
' solid border. The second is a flat BackColor fill with a thin border. The third is a layered
' vertical gradient with a rounded "pill" outline and an optional pill fill. Most appearance
' properties only store a value and call Invalidate; OnPaintBackground reads them at paint time.
' Most colours there are shades of BackColor built by DarkenColor and LightenColor, and shapes
' come from RoundRectangle and FillRoundedRectangle.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design
Partial Public Class TTPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Sets the paint styles before anything is drawn, then runs updateControlStyle, the same
    ''' routine StyleChanged and VisibleChanged call.
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()
        ' UserPaint with AllPaintingInWmPaint sends background painting through OnPaintBackground
        ' during WM_PAINT. ResizeRedraw repaints the whole panel on resize, which the
        ' size-dependent gradients need. OptimizedDoubleBuffer draws the layers off-screen before
        ' showing them. Selectable lets the panel take focus.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or _
          ControlStyles.AllPaintingInWmPaint Or ControlStyles.Selectable Or _
          ControlStyles.StandardClick Or ControlStyles.UserPaint, True)
        updateControlStyle()


    End Sub

    Private contentRect As Rectangle
    Private m_DisplayText As String
    Private m_CornerRadius As Int32 = 8
    Private m_PillHeight As Int32 = 8
    ''' <summary>
    ''' Starts at 0, which is TTFormCorners.None and matches the DefaultValue on RoundCorners.
    ''' </summary>
    Private m_RoundCorners As TTFormCorners
    Private m_TextAlign As System.Drawing.ContentAlignment = Drawing.ContentAlignment.MiddleRight

    <DefaultValue(8), Description("Defines thw height of the PillBox."), _
    Category("Appearance")>
    Public Property PillHeight() As Int32
        Get
            Return m_PillHeight
        End Get
        Set(ByVal Value As Int32)
            If m_PillHeight = Value Then Exit Property
            m_PillHeight = Value
            Invalidate()
        End Set
    End Property

    Private m_GradientOffset As Integer = 0
    ''' <summary>
    ''' The paint code does not use this as an X offset. It adds it to half the height of borderRect
    ''' to size topRect, so a value of 5 on a 40-pixel panel gives a topRect height of 21 + 5 = 26.
    ''' </summary>
    <DefaultValue(0), Category("Appearance"), _
    Description("Defines the X offset of the pill.")> _
    Public Property PillGradientOffset() As Integer
        Get
            Return m_GradientOffset
        End Get
        Set(ByVal Value As Integer)
            If m_GradientOffset = Value Then Exit Property
            m_GradientOffset = Value
            Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Margin kept on every side of the pill. It is subtracted twice from the width, and twice from
    ''' the height when FillArea is on.
    ''' </summary>
    Private m_BorderSize As Integer = 15
    ''' <summary>
    ''' Defines the border around the PillBox.
    ''' </summary>
    <Category("Appearance"), Description("Defines the border around the PillBox."), _
     DefaultValue(15)> _
    Public Property PillInset() As Integer
        Get
            Return m_BorderSize
        End Get
        Set(ByVal Value As Integer)
            If m_BorderSize = Value Then Exit Property
            m_BorderSize = Value
            Invalidate()
        End Set
    End Property
    Private m_DrawPill As Boolean = True

    <DefaultValue(True), Category("Appearance"), Description("Draw the pill")> _
          Public Property DrawPill() As Boolean
        Get
            Return m_DrawPill
        End Get
        Set(ByVal Value As Boolean)
            If m_DrawPill = Value Then Exit Property
            m_DrawPill = Value
            Invalidate()
        End Set
    End Property

    Private m_FillArea As Boolean = False
    <Category("Appearance"), Description("Draws a fill on the rectangle"), _
   DefaultValue(False)> _
      Public Property FillRectangle() As Boolean
        Get
            Return m_FillRectangle
        End Get
        Set(ByVal Value As Boolean)
            If m_FillRectangle = Value Then Exit Property
            m_FillRectangle = Value
            Invalidate()
        End Set
    End Property

    Private m_FillRectangle As Boolean = False

    <Category("Appearance"), Description("Fill the entire form with the pill"), _
   DefaultValue(False)> _
      Public Property FillArea() As Boolean
        Get
            Return m_FillArea
        End Get
        Set(ByVal Value As Boolean)
            If m_FillArea = Value Then Exit Property
            m_FillArea = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When set, the gradient path is skipped entirely in favour of a flat BackColor fill with a
    ''' one-pixel border in BorderColor.
    ''' </summary>
    Private m_OverrideDefaultStyle As Boolean = False
    <DefaultValue(False), Category("Appearance"), Description("Ignore any TPStyle associated with this panel")> _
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

    ''' <summary>
    ''' Defines the radius of the controls RoundedCorners.
    ''' </summary>
    <DefaultValue(8), Category("Appearance"), Description("Defines the radius of the controls RoundedCorners.")> _
    Public Property CornerRadius() As Int32
        Get
            Return m_CornerRadius
        End Get
        Set(ByVal Value As Int32)
            If m_CornerRadius = Value Then Exit Property
            m_CornerRadius = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the display text.
    ''' </summary>
    <Description("Gets/sets the display text."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Public Property PillText() As String
        Get
            Return m_DisplayText
        End Get
        Set(ByVal Value As String)
            If m_DisplayText = Value Then Exit Property
            m_DisplayText = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the corners of the control to round.
    ''' </summary>
    <Description("Gets/sets the corners of the control to round."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <DefaultValue(GetType(TTPanel.TTFormCorners), "None")> _
    <Editor(GetType(TTButtonRoundCornersEditor), GetType(UITypeEditor))> _
    Public Property RoundCorners() As TTFormCorners
        Get
            Return m_RoundCorners
        End Get
        Set(ByVal Value As TTFormCorners)
            If m_RoundCorners = Value Then Exit Property
            m_RoundCorners = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Drawing.ContentAlignment), "MiddleRight")> _
    <Category("Appearance")> _
    <Description("The alignment of the text that will be displayed in the face of the control.")> _
    Public Property TextAlign() As Drawing.ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As Drawing.ContentAlignment)
            ' Any value outside the ContentAlignment enum is rejected with
            ' InvalidEnumArgumentException before the equality check, so an invalid value never
            ' reaches m_TextAlign.
            If Not [Enum].IsDefined(GetType(Drawing.ContentAlignment), Value) Then _
            Throw New System.ComponentModel.InvalidEnumArgumentException("value", _
            CInt(Value), GetType(Drawing.ContentAlignment))

            ' Checks that the given Value differs from the current.
            If m_TextAlign = Value Then _
            Exit Property

            m_TextAlign = Value
            Invalidate()
        End Set
    End Property
    Private m_invertPillGradient As Boolean = False
    <Category("Appearance"), Description("Invert the gradient of the pill"), _
DefaultValue(False)> _
   Public Property InvertPillGradient() As Boolean
        Get
            Return m_invertPillGradient
        End Get
        Set(ByVal Value As Boolean)
            m_invertPillGradient = Value
            Invalidate()
        End Set
    End Property
    Private m_DrawGlossGradient As Boolean = True
    <Category("Appearance"), Description("Draw the gradient fill"), _
    DefaultValue(True)> _
    Public Property DrawGlossGradient() As Boolean
        Get
            Return m_DrawGlossGradient
        End Get
        Set(ByVal Value As Boolean)
            If m_DrawGlossGradient = Value Then Exit Property
            m_DrawGlossGradient = Value
            Invalidate()
        End Set
    End Property

    Private m_invertGradient As Boolean = False
    <Category("Appearance"), Description("Draw the gradient fill upsidedown"), _
    DefaultValue(False)> _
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

    Private m_darkGradient As Boolean = False
    <Category("Appearance"), Description("Draw the gradient fill"), _
    DefaultValue(False)> _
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

    Private m_drawSolidPill As Boolean = False
    <Category("Appearance"), Description("Draws the pill without a gradient."), _
    DefaultValue(False)> _
    Public Property DrawSolidPill() As Boolean
        Get
            Return m_drawSolidPill
        End Get
        Set(ByVal Value As Boolean)
            If m_drawSolidPill = Value Then Exit Property
            m_drawSolidPill = Value
            Invalidate()
        End Set
    End Property

    Private m_fillSolidPill As Boolean = False
    <Category("Appearance"), Description("Draws a fill on the rectangle"), _
    DefaultValue(False)> _
    Public Property FillSolidPill() As Boolean
        Get
            Return m_fillSolidPill
        End Get
        Set(ByVal Value As Boolean)
            If m_fillSolidPill = Value Then Exit Property
            m_fillSolidPill = Value
            Invalidate()
        End Set
    End Property

    Private m_PillFillColor As Color = Color.White
    <Category("Appearance"), Description("The color of the filled pill.")> _
    Public Property PillFillColor() As Color
        Get
            Return m_PillFillColor
        End Get
        Set(ByVal value As Color)
            If m_PillFillColor = value Then Exit Property
            m_PillFillColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Holds the instance returned by TTStyle.GetInstance. Declaring it WithEvents lets
    ''' tpstyleChanged handle its StyleChanged event, and assigning Nothing later detaches that
    ''' handler.
    ''' </summary>
    Private WithEvents m_tpStyle As TTStyle = TTStyle.GetInstance
    ''' <summary>
    ''' Bit flags, so corners combine with Or. For example, TopLeft Or BottomRight is 1 + 8 = 9, and
    ''' All is 15.
    ''' </summary>
    <Flags()> _
    Public Enum TTFormCorners
        None = 0
        TopLeft = &H1
        TopRight = &H2
        BottomLeft = &H4
        BottomRight = &H8
        All = (TopLeft Or TopRight Or BottomLeft Or BottomRight)
    End Enum

    ''' <summary>
    ''' All visible drawing happens here, since OnPaint only calls the base class. The checks run in
    ''' order: style gradient off, empty client area, transparent BackColor, OverrideDefaultStyle.
    ''' Only when none of these returns early is the full gradient drawn.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        ' With the style's gradient switched off, the standard background is painted.
        ' DrawCustomBorder then adds a solid rectangle border in BorderColor, and
        ' OverrideDefaultStyle is not consulted.
        If Not m_tpStyle.DrawGradiant Then
            MyBase.OnPaintBackground(pevent)
            If m_DrawCustomBorder Then
                Windows.Forms.ControlPaint.DrawBorder(pevent.Graphics, Me.ClientRectangle, _
                                                      m_BorderColor, ButtonBorderStyle.Solid)
            End If
            Exit Sub
        End If


        ' A zero width or height would leave the gradient brushes below with an empty rectangle,
        ' so painting stops here.
        If Me.ClientRectangle.Width = 0 OrElse Me.ClientRectangle.Height = 0 Then Exit Sub
        ' A transparent BackColor goes to the base class, which handles transparency against the
        ' parent; the gradient shades derived from BackColor are not used in that case.
        If Me.BackColor = Color.Transparent Then MyBase.OnPaintBackground(pevent) : Exit Sub
        ' The flat path fills with BackColor and outlines the panel, then returns without drawing
        ' the pill or setting PillRect.
        If OverrideDefaultStyle Then
            ' These assignments go through the property setters, each of which calls Invalidate
            ' when the value actually changes.
            If m_tpStyle.FlatStyle Then
                InvertDrawGradientFill = False
                DrawGlossGradient = False
                DrawDarkGradient = True
            End If
            Dim bgBrush As New SolidBrush(Me.BackColor)
            pevent.Graphics.FillRectangle(bgBrush, Me.ClientRectangle)
            bgBrush.Dispose()
            Dim glassPen As New Pen(m_BorderColor)
            glassPen.Width = 1
            glassPen.Alignment = PenAlignment.Inset

            Dim glassBorderRect As Rectangle = Me.ClientRectangle
            ' Inflating by one pixel vertically puts the rectangle's top edge at Y = -1. After
            ' RoundRectangle trims one pixel, the bottom edge lands on row Height, so both
            ' horizontal edges sit just outside the client area.
            glassBorderRect.Inflate(0, 1)
            Dim glassBorderPath As GraphicsPath = RoundRectangle(glassBorderRect, 0, TTFormCorners.All)
            pevent.Graphics.DrawPath(glassPen, glassBorderPath)
            glassPen.Dispose()
            glassBorderPath.Dispose()
            Return
        End If

        Dim bkBrush As New SolidBrush(Me.BackColor)
        ' Clear fills the whole surface with BackColor before the gradient layers are drawn over
        ' it.
        pevent.Graphics.Clear(Me.BackColor)
        bkBrush.Dispose()
        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Four shades of BackColor drive every layer below. Taking a channel of 200 as an example,
        ' DarkenColor at 10 gives 180 and at 25 gives 150. LightenColor at 25 gives 200 + CInt(55
        ' / 100 * 25) = 214.
        Dim glassColorDark As Color = DarkenColor(BackColor, 10)
        Dim glassColorDarker As Color = DarkenColor(BackColor, 25)
        Dim glassColorLighter As Color = LightenColor(BackColor, 25)
        Dim glassColorLightest As Color = LightenColor(BackColor, 50)
        Dim bottomColor As Color = glassColorLighter
        Dim glossColor As Color = glassColorDarker

        ' borderRect extends one pixel beyond each client edge. Later fills on it therefore reach
        ' the very edge of the panel, and RoundRectangle's one-pixel trim does not leave a gap on
        ' the right or bottom.
        Dim borderRect As Rectangle = Me.ClientRectangle
        borderRect.X -= 1
        borderRect.Y -= 1
        borderRect.Width += 2
        borderRect.Height += 2


        Dim topRect As Rectangle = borderRect

        ' Half of borderRect's height plus the offset, rounded by CInt. A 41-pixel client gives
        ' borderRect height 43, and 21.5 rounds to 22 under CInt's round-to-even rule.
        topRect.Height = CInt(borderRect.Height / 2 + PillGradientOffset)
        Dim glassBorder As GraphicsPath = RoundRectangle(borderRect, 0, TTFormCorners.All)
        Dim glassTop As GraphicsPath = RoundRectangle(topRect, 0, TTFormCorners.All)

        ' With FillArea on, the pill height is derived from the client height on every gradient
        ' paint and written straight into m_PillHeight without Invalidate. PillHeight then returns
        ' the derived value and keeps it after FillArea is turned off. Example: height 40 and
        ' PillInset 15 give 40 - 30 = 10. It is kept at 1 or more, since the pill brushes cannot
        ' be built on an empty rectangle.
        If FillArea Then
            m_PillHeight = Math.Max(1, Me.ClientRectangle.Height - (2 * PillInset))
        End If

        ' The pill is inset from borderRect, which starts one pixel outside the client area.
        ' Example: client 100 wide with PillInset 15 gives X = 14 and width 102 - 30 = 72. The
        ' width is kept at 1 or more on a narrower panel, since the LinearGradientBrush
        ' constructors on pillRectangle throw on a zero or negative width.
        Dim pillRectangle As New Rectangle(borderRect.X + PillInset, borderRect.Y + PillInset, _
        Math.Max(1, borderRect.Width - (PillInset * 2)), m_PillHeight)
        ' Publishes the pill bounds used in this paint, so other code can read where the pill was
        ' last drawn.
        PillRect = pillRectangle
        Dim roundedPill As GraphicsPath = RoundRectangle(pillRectangle, m_CornerRadius, TTFormCorners.All)
        ' A vertical brush over the client area that runs from BackColor to the lightest shade.
        ' The gloss branch reshapes it with a Blend, and the other branch disposes it and replaces
        ' it.
        Dim whiteGlossBrush As New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, glassColorLightest, LinearGradientMode.Vertical)

        Dim lowerGrad As New LinearGradientBrush(borderRect, glassColorLightest, glassColorLighter, LinearGradientMode.Vertical)
        Dim upperGrad As New LinearGradientBrush(topRect, BackColor, glassColorDark, LinearGradientMode.Vertical)
        Dim pillGradient As LinearGradientBrush

        Dim pillBlend As Blend
        ' Three choices for the pill brush: dark to light, light to dark when InvertPillGradient
        ' is set, or, when DrawSolidPill is set, both ends equal so the pill is one flat colour.
        If Not m_drawSolidPill Then
            If Not m_invertPillGradient Then
                pillGradient = New LinearGradientBrush(pillRectangle, glassColorDark, glassColorLightest, LinearGradientMode.Vertical)
            Else
                pillGradient = New LinearGradientBrush(pillRectangle, glassColorLightest, glassColorDark, LinearGradientMode.Vertical)
            End If
        Else
            ' Both stops are the same colour, glassColorDarker darkened by a further 50 percent.
            ' For a channel of 200, that is 150 and then 75.
            pillGradient = New LinearGradientBrush(pillRectangle, DarkenColor(glassColorDarker, 50), DarkenColor(glassColorDarker, 50), LinearGradientMode.Vertical)
        End If

        ' Although named for the pill, this Blend goes on lowerGrad. The brush holds its start
        ' colour over the first 30 percent of the height, changes between 30 and 70 percent, and
        ' holds its end colour over the last 30 percent.
        pillBlend = New Blend
        With pillBlend
            .Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
            .Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
        End With
        lowerGrad.Blend = pillBlend


        If DrawGlossGradient Then
            Dim topBlend As New Blend
            With topBlend
                ' The gloss starts at BackColor and rises to 90 percent of the lightest shade by
                ' 10 percent of the height. It holds there to 20 percent, drops to 10 percent by
                ' 30 percent and stays low until 80 percent. It then reaches the full lightest
                ' shade at the bottom.
                .Positions = New Single() {0.0F, 0.1F, 0.2F, 0.3, 0.8, 1.0F}
                .Factors = New Single() {0.0F, 0.9F, 0.9F, 0.1, 0.1, 1.0F}
            End With
            whiteGlossBrush.Blend = topBlend

            ' The gloss brush fills the client area first, and lowerGrad then fills the larger
            ' border path.
            Using clientPath As GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, TTFormCorners.All)
                pevent.Graphics.FillPath(whiteGlossBrush, clientPath)
            End Using
            pevent.Graphics.FillPath(lowerGrad, glassBorder)

        Else
            ' The brush built above is disposed before the variable is reassigned. All four
            ' combinations of DrawDarkGradient and InvertDrawGradientFill create a new brush, so
            ' the final Dispose always has one to release.
            whiteGlossBrush.Dispose()
            If DrawDarkGradient Then
                If InvertDrawGradientFill Then
                    whiteGlossBrush = New LinearGradientBrush(Me.ClientRectangle, bottomColor, glassColorDark, LinearGradientMode.Vertical)
                Else
                    whiteGlossBrush = New LinearGradientBrush(Me.ClientRectangle, glassColorDark, bottomColor, LinearGradientMode.Vertical)

                End If
            Else
                ' The light inverted case is the only one that also replaces the pill brush, with
                ' lightest to darker. That overrides whatever the DrawSolidPill and
                ' InvertPillGradient choice made earlier.
                If InvertDrawGradientFill Then
                    whiteGlossBrush = New LinearGradientBrush(Me.ClientRectangle, glassColorDark, glassColorLighter, LinearGradientMode.Vertical)
                    pillGradient.Dispose()
                    pillGradient = New LinearGradientBrush(pillRectangle, glassColorLightest, glassColorDarker, LinearGradientMode.Vertical)
                Else
                    whiteGlossBrush = New LinearGradientBrush(Me.ClientRectangle, glassColorLightest, glassColorDark, LinearGradientMode.Vertical)

                End If
            End If
            ' Here the order is reversed compared with the gloss branch: lowerGrad fills first and
            ' the replacement brush is painted over borderRect.
            pevent.Graphics.FillPath(lowerGrad, glassBorder)
            Using borderPath As GraphicsPath = RoundRectangle(borderRect, 0, TTFormCorners.All)
                pevent.Graphics.FillPath(whiteGlossBrush, borderPath)
            End Using

        End If


        ' The pill is only outlined here, with a one-pixel pen that takes its colours from
        ' pillGradient. Any fill comes from the FillRectangle block below.
        If DrawPill Then
            Dim pillBorder As New Pen(pillGradient)
            ' Inset alignment keeps the stroke inside the rounded path, so the outline does not
            ' spill past pillRectangle.
            pillBorder.Alignment = PenAlignment.Inset
            pevent.Graphics.DrawPath(pillBorder, roundedPill)
            pillBorder.Dispose()
        End If
        If FillRectangle Then
            Dim fillb As LinearGradientBrush
            ' FillSolidPill gives a brush whose two stops are both PillFillColor. Otherwise the
            ' two sky-blue stops are replaced by the seven-colour InterpolationColors set below.
            If m_fillSolidPill Then
                fillb = New LinearGradientBrush(pillRectangle, m_PillFillColor, m_PillFillColor, LinearGradientMode.Vertical)
            Else
                fillb = New LinearGradientBrush(pillRectangle, Color.LightSkyBlue, Color.SteelBlue, LinearGradientMode.Vertical)
                ' A ColorBlend needs as many positions as colours. GetPillColors returns seven,
                ' matching the seven positions from 0 to 1.
                Dim colorblend As ColorBlend = New ColorBlend(7)
                colorblend.Colors = GetPillColors()
                colorblend.Positions = New Single() {0.0F, 0.2F, 0.4F, 0.5F, 0.6, 0.8, 1.0F}
                fillb.InterpolationColors = colorblend
            End If

            ' The fill sits 3 pixels inside the pill outline on each side. A 72 by 10 pill gives a
            ' 66 by 4 fill rectangle.
            Dim fillrect As New Rectangle(pillRectangle.X + 3, pillRectangle.Y + 3, pillRectangle.Width - 6, pillRectangle.Height - 6)
            ' The border path uses CornerRadius minus 6, while the fill uses the full
            ' CornerRadius. With the default of 8 this gives 2, and any result of 0 or less makes
            ' RoundRectangle return a plain rectangle.
            Dim border As GraphicsPath = RoundRectangle(fillrect, CornerRadius - 6, TTFormCorners.All)
            FillRoundedRectangle(pevent.Graphics, fillrect, CornerRadius, fillb)
            Dim borderpen As New Pen(fillb)
            borderpen.Width = 2
            pevent.Graphics.DrawPath(borderpen, border)
            borderpen.Dispose()
            border.Dispose()
            fillb.Dispose()
        End If
        ' Every brush, pen and path created in this paint is disposed here. The gloss brush is
        ' either the original or the replacement from the other branch.
        whiteGlossBrush.Dispose()
        lowerGrad.Dispose()
        upperGrad.Dispose()
        pillGradient.Dispose()
        glassBorder.Dispose()
        glassTop.Dispose()
        roundedPill.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the shape from separate pieces instead of a path. Quarter pies of size d by d fill
    ''' the four corners, and three rectangles cover the top strip, the full-width middle band and
    ''' the bottom strip.
    ''' </summary>
    Public Sub FillRoundedRectangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal d As Integer, ByVal b As Brush)
        Dim oldSmoothingMode As SmoothingMode = g.SmoothingMode
        g.SmoothingMode = SmoothingMode.HighSpeed
        ' The start angles are 180, 270, 90 and 0, each sweeping 90 degrees. These give the
        ' top-left, top-right, bottom-left and bottom-right quarters of each corner circle.
        g.FillPie(b, r.X, r.Y, d, d, 180, 90)
        g.FillPie(b, r.X + r.Width - d, r.Y, d, d, 270, 90)
        g.FillPie(b, r.X, r.Y + r.Height - d, d, d, 90, 90)
        g.FillPie(b, r.X + r.Width - d, _
            r.Y + r.Height - d, d, d, 0, 90)
        ' For a 100 by 40 rectangle with d = 8, the top strip is 92 by 4 starting at X + 4. The
        ' middle band is 100 by 32 starting at Y + 4, and the bottom strip is 92 by 4 starting at
        ' Y + 36.
        g.FillRectangle(b, r.X + d \ 2, r.Y, r.Width - d, d \ 2)
        g.FillRectangle(b, r.X, r.Y + d \ 2, r.Width, _
            r.Height - d)
        g.FillRectangle(b, r.X + d \ 2, _
            r.Y + r.Height - d \ 2, r.Width - d, d \ 2)
        ' HighSpeed was set for the pieces so that antialiased seams do not show between them; the
        ' caller's smoothing mode is put back afterwards.
        g.SmoothingMode = oldSmoothingMode
    End Sub
    ''' <summary>
    ''' Seven shades that lighten BackColor by 90, 85, 80, 85, 90, 95 and 100 percent. The fill dips
    ''' slightly darker just before its middle and reaches white, keeping the original alpha, at the
    ''' bottom.
    ''' </summary>
    Private Function GetPillColors() As Color()
        Dim colors(6) As Color
        colors(0) = LightenColor(Me.BackColor, 90)
        colors(1) = LightenColor(Me.BackColor, 85)
        colors(2) = LightenColor(Me.BackColor, 80)
        colors(3) = LightenColor(Me.BackColor, 85)
        colors(4) = LightenColor(Me.BackColor, 90)
        colors(5) = LightenColor(Me.BackColor, 95)
        colors(6) = LightenColor(Me.BackColor, 100)

        Return colors
    End Function
    ''' <summary>
    ''' Adds no drawing of its own, because the whole look is produced in OnPaintBackground.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Runs when the shared style raises StyleChanged, through the WithEvents field.
    ''' </summary>
    Private Sub tpstyleChanged() Handles m_tpStyle.StyleChanged
        updateControlStyle()
    End Sub

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' Setting the WithEvents field to Nothing removes the StyleChanged handler, so the shared
        ' style instance no longer calls into a disposed panel.
        m_tpStyle = Nothing
    End Sub

    Private Sub updateControlStyle()
        For Each ctrl As Control In Controls
        Next
    End Sub
    ''' <summary>
    ''' Returns a closed path that the caller must dispose. The radius parameter is used as the
    ''' width and height of each corner's arc box, so 8 gives curves of 4-pixel radius.
    ''' </summary>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As TTFormCorners) As GraphicsPath

        ' Trimming one pixel keeps the right and bottom edges on the last pixel inside r, since a
        ' path edge at r.Right would fall one pixel outside.
        r.Width -= 1
        r.Height -= 1

        ' The arc box is clamped so it never exceeds the rectangle, which keeps AddArc within
        ' bounds on small shapes.
        If radius > r.Width Then radius = r.Width
        If radius > r.Height Then radius = r.Height
        Dim path As GraphicsPath = New GraphicsPath()

        ' A radius of 0 or less, for example from the flat border paths that pass 0, gives a plain
        ' rectangle and ignores corners.
        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            ' A corner not in the flags gets a zero-length line at the exact corner point. The
            ' figure then runs straight into a square corner before the next arc or point.
            If Not (corners And TTFormCorners.TopLeft) = TTFormCorners.TopLeft Then
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            Else
                ' Each arc sweeps 90 degrees, and they are added clockwise from top-left.
                ' CloseFigure then joins the bottom-left arc back to the start.
                path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
            End If

            If Not (corners And TTFormCorners.TopRight) = TTFormCorners.TopRight Then
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            Else
                path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
            End If

            If Not (corners And TTFormCorners.BottomRight) = TTFormCorners.BottomRight Then
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            Else
                path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
            End If

            If Not (corners And TTFormCorners.BottomLeft) = TTFormCorners.BottomLeft Then
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            Else
                path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
            End If

            path.CloseFigure()
        End If
        Return path
    End Function
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Percent must lie from 0 to 100, so the subtracted amount never exceeds the channel and
        ' each result stays from 0 to 255. For example, R = 200 at 10 percent gives 200 - 20 =
        ' 180; alpha is copied unchanged.
        If percent < 0 OrElse percent > 100 Then Throw New ArgumentOutOfRangeException("percent")
        Dim a As Integer = colorIn.A
        Dim r As Integer = colorIn.R - CInt((colorIn.R / 100) * percent)
        Dim g As Integer = colorIn.G - CInt((colorIn.G / 100) * percent)
        Dim b As Integer = colorIn.B - CInt((colorIn.B / 100) * percent)
        Return Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Moves each channel toward 255 by the given share of its remaining distance. R = 100 at 25
    ''' percent gives 100 + CInt(38.75) = 139, and 100 percent gives 255.
    ''' </summary>
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If percent < 0 OrElse percent > 100 Then Throw New ArgumentOutOfRangeException("percent")
        Dim a As Integer = colorIn.A
        Dim r As Integer = colorIn.R + CInt(((255 - colorIn.R) / 100) * percent)
        Dim g As Integer = colorIn.G + CInt(((255 - colorIn.G) / 100) * percent)
        Dim b As Integer = colorIn.B + CInt(((255 - colorIn.B) / 100) * percent)
        Return Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Re-runs the same routine used by the constructor and by StyleChanged whenever the panel's
    ''' visibility changes.
    ''' </summary>
    Private Sub TTPanel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        updateControlStyle()
    End Sub
    Private m_BorderColor As Color = Color.Gray
    Private m_DrawCustomBorder As Boolean = False

    Public Property DrawCustomBorder() As Boolean
        Get
            Return m_DrawCustomBorder
        End Get
        Set(ByVal value As Boolean)
            ' This setter and BorderColor's do not call Invalidate, so a new value shows on the
            ' next repaint.
            m_DrawCustomBorder = value
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal value As Color)
            m_BorderColor = value
        End Set
    End Property
    ''' <summary>
    ''' Set only on the gradient path in OnPaintBackground; until that path first runs it holds an
    ''' empty Rectangle.
    ''' </summary>
    Public PillRect As Rectangle


End Class
