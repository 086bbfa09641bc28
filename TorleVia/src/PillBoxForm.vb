' Paints a form with a layered vertical gradient background, an optional rounded pill outline
' inset from the edges, a bold title at the top left and an aligned text line, all with colors
' derived from the back color that the TPStyle instance supplies. Each appearance property stores
' its value and calls Invalidate, so a change shows up through OnPaintBackground (gradients,
' borders, title) and OnPaint (grip image and text). Both recompute their geometry from
' ClientRectangle on every paint. The TPStyle object is shared state: its FormBackColor becomes
' BackColor while painting, and its StyleChanged event and this form's VisibleChanged both restyle
' the child controls. When Resizable is set, a left press in the 20-pixel bottom-right square
' starts a drag that sets Width from the cursor until the button is released.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class PillBoxForm

#Region "Events"

#End Region

#Region "Variables"

    Dim contentRect As Rectangle
    Private m_DrawGlossGradient As Boolean = True
    Private m_BorderWidth As Integer = 1
    Private m_DisplayText As String
    Private m_CornerRadius As Integer = 8
    ''' <summary>
    ''' Pill height in pixels. While FillArea is on, OnPaintBackground overwrites this field on
    ''' every paint, so a value set through PillHeight is lost after the next repaint.
    ''' </summary>
    Private m_PillHeight As Integer = 8
    Private m_RoundCorners As PillBoxFormCorners
    Private m_TextAlign As ContentAlignment = Drawing.ContentAlignment.MiddleRight
    Private m_DrawPill As Boolean = True
    Private m_FillArea As Boolean = False
    ''' <summary>
    ''' Exposed as PillInset: the distance in pixels from the top and sides of the top gradient band
    ''' to the pill rectangle, applied on both horizontal sides.
    ''' </summary>
    Private m_BorderSize As Integer = 15
    ''' <summary>
    ''' Exposed as PillGradientOffset. It adds to the height of the top gradient band and therefore
    ''' moves the pill vertically; it does not shift anything along X.
    ''' </summary>
    Private m_GradientOffset As Integer = 0
    Private m_Title As String = ""
    ''' <summary>
    ''' Declared WithEvents so that tpstyleChanged can handle StyleChanged. Its FormBackColor is
    ''' read on every background paint.
    ''' </summary>
    Private WithEvents m_tpStyle As TPStyle = TPStyle.GetInstance()
    Private m_titleFont As Font = New Font("Tahoma", 8, FontStyle.Bold)
    Private m_invertGradient As Boolean = False
    Private m_darkGradient As Boolean = False
    Private m_Resizable As Boolean = False
    Private m_ResizeImage As Image = My.Resources.resize_grip
    ''' <summary>
    ''' Set by a left press inside the resize square and cleared by any mouse-up. MouseMove only
    ''' resizes while it is True.
    ''' </summary>
    Private m_Down = False
#End Region

#Region "Properties"

    ''' <summary>
    ''' Builds a new 20x20 Region at the bottom-right corner of the form's outer Width and Height on
    ''' every read. Callers own it and must dispose it, as IsInResizeRegion does with Using.
    ''' </summary>
    Private ReadOnly Property ResizeRegion() As Region
        Get
            Dim rect As New Rectangle(Me.Width - 20, Me.Height - 20, 20, 20)
            Return New Region(rect)
        End Get
    End Property

    Private Function IsInResizeRegion(ByVal x As Integer, ByVal y As Integer) As Boolean
        Using rgn As Region = ResizeRegion
            Return rgn.IsVisible(x, y)
        End Using
    End Function

    ''' <summary>
    ''' Every appearance setter below follows one pattern: it returns early when the value is
    ''' unchanged, so no repaint happens, and otherwise stores the value and calls Invalidate so the
    ''' next paint picks it up.
    ''' </summary>
    <Category("Appearance"), _
    DefaultValue(1), _
    Description("Defines thw border width of the PillBox.")> _
    Public Property BorderWidth() As Integer
        Get
            Return m_BorderWidth
        End Get
        Set(ByVal value As Integer)
            If m_BorderWidth = value Then
                Return
            End If

            m_BorderWidth = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Ignored while FillArea is True, because painting then derives the height from the client
    ''' height and PillInset.
    ''' </summary>
    <Category("Appearance"), _
    DefaultValue(8), _
    Description("Defines thw height of the PillBox.")> _
    Public Property PillHeight() As Integer
        Get
            Return m_PillHeight
        End Get
        Set(ByVal value As Integer)
            If m_PillHeight = value Then
                Return
            End If

            m_PillHeight = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    DefaultValue(0), _
    Description("Defines the X offset of the pill.")> _
    Public Property PillGradientOffset() As Integer
        Get
            Return m_GradientOffset
        End Get
        Set(ByVal value As Integer)
            If m_GradientOffset = value Then
                Return
            End If

            m_GradientOffset = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
     DefaultValue(15), _
     Description("Defines the border around the PillBox.")> _
    Public Property PillInset() As Integer
        Get
            Return m_BorderSize
        End Get
        Set(ByVal value As Integer)
            If m_BorderSize = value Then
                Return
            End If

            m_BorderSize = value
            Invalidate()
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
            If m_DrawPill = value Then
                Return
            End If

            m_DrawPill = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(False), _
     Description("Resize form"), _
     Category("Behavior")> _
    Public Property Resizable() As Boolean
        Get
            Return m_Resizable
        End Get
        Set(ByVal value As Boolean)
            If m_Resizable = value Then
                Return
            End If

            m_Resizable = value
            Invalidate()
        End Set
    End Property

    <DefaultValue(False), _
     Description("Is in the middle of Resizing form"), _
     Category("Behavior")> _
    Public ReadOnly Property IsResizing() As Boolean
        Get
            ' True only while a drag started in the resize square is in progress and resizing is
            ' still enabled.
            Return Resizable And m_Down
        End Get
    End Property

    ''' <summary>
    ''' When True, this takes precedence: DrawDarkGradient and InvertDrawGradientFill only affect
    ''' painting while the gloss gradient is off.
    ''' </summary>
    <Category("Appearance"), _
    DefaultValue(True), _
    Description("Draw the gradient fill")> _
    Public Property DrawGlossGradient() As Boolean
        Get
            Return m_DrawGlossGradient
        End Get
        Set(ByVal value As Boolean)
            If m_DrawGlossGradient = value Then
                Return
            End If

            m_DrawGlossGradient = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
   DefaultValue(False), _
   Description("Draw the gradient fill")> _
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

    <Category("Appearance"), _
   DefaultValue(False), _
   Description("Draw the gradient fill upsidedown")> _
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
    ''' When True, each paint sets the pill height to the client height minus twice PillInset,
    ''' clamped to at least 1. For example, a height of 200 with an inset of 15 gives 170.
    ''' </summary>
    <Category("Appearance"), _
    DefaultValue(False), _
    Description("Fill the entire form with the pill")> _
    Public Property FillArea() As Boolean
        Get
            Return m_FillArea
        End Get
        Set(ByVal value As Boolean)
            If m_FillArea = value Then
                Return
            End If

            m_FillArea = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
     DefaultValue(8), _
     Description("Defines the radius of the controls RoundedCorners.")> _
    Public Property CornerRadius() As Integer
        Get
            Return m_CornerRadius
        End Get
        Set(ByVal value As Integer)
            If m_CornerRadius = value Then
                Return
            End If

            m_CornerRadius = value
            Invalidate()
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
            If m_DisplayText = value Then
                Return
            End If

            m_DisplayText = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    Description("Gets/sets the title text.")> _
    Public Property FormTitle() As String
        Get
            Return m_Title
        End Get
        Set(ByVal value As String)
            If m_Title = value Then
                Return
            End If

            m_Title = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    DefaultValue(GetType(PillBoxFormCorners), "None"), _
    Description("Gets/sets the corners of the control to round."), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    Editor(GetType(RoundCornersEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property RoundCorners() As PillBoxFormCorners
        Get
            Return m_RoundCorners
        End Get
        Set(ByVal value As PillBoxFormCorners)
            If m_RoundCorners = value Then
                Return
            End If

            m_RoundCorners = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The setter validates before it compares. A value not defined in ContentAlignment, such as
    ''' two alignments OR-ed together, throws InvalidEnumArgumentException instead of being stored.
    ''' </summary>
    <Category("Appearance"), _
    DefaultValue(GetType(ContentAlignment), "MiddleRight"), _
    Description("The alignment of the text that will be displayed in the face of the control.")> _
    Public Property TextAlign() As ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            If Not [Enum].IsDefined(GetType(ContentAlignment), value) Then
                Throw New InvalidEnumArgumentException("value", value, _
                  GetType(ContentAlignment))
            End If

            If m_TextAlign = value Then
                Return
            End If

            m_TextAlign = value
            Invalidate()
        End Set
    End Property

    <Flags()> _
    Public Enum PillBoxFormCorners
        ''' <summary>
        ''' Flag values combine with Or; All is 15, which is 1 Or 2 Or 4 Or 8. RoundRectangle tests
        ''' each bit separately.
        ''' </summary>
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        All = 15
    End Enum
#End Region

#Region "Methods"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer _
       Or ControlStyles.AllPaintingInWmPaint _
       Or ControlStyles.ResizeRedraw _
       Or ControlStyles.UserPaint _
       Or ControlStyles.Selectable _
       Or ControlStyles.StandardClick, True)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' Exits when the client area has no width or height, for example while minimized, so that
        ' no gradient brush is built over an empty rectangle, which the LinearGradientBrush
        ' constructor rejects.
        If Me.ClientRectangle.Width() = 0 Then Exit Sub
        If Me.ClientRectangle.Height() = 0 Then Exit Sub

        ' BackColor is taken from the style on every paint, so a style change is picked up at the
        ' next repaint. DrawText later reads this value.
        BackColor = m_tpStyle.FormBackColor
        Dim brush As SolidBrush = New SolidBrush(BackColor)
        pevent.Graphics.FillRectangle(brush, Bounds)
        brush.Dispose()
        pevent.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

        ' For BackColor (200,200,200): darkGradient is (180,180,180), twentyFivePercent is
        ' (150,150,150), twentyPercent is (211,211,211) and thirtyPercent is (216,216,216),
        ' because CInt rounds 16.5 to 16.
        Dim darkGradient As Color = DarkenColor(BackColor, 10)
        Dim twentyFivePercent As Color = DarkenColor(BackColor, 25)
        Dim twentyPercent As Color = LightenColor(BackColor, 20)
        Dim thirtyPercent As Color = LightenColor(BackColor, 30)

        Dim topStart As Color = twentyPercent
        Dim bottomEnd As Color = twentyFivePercent

        Dim gradientRect As Rectangle = ClientRectangle

        ' The band extends one pixel past the left, right and top edges so the gradient covers the
        ' outermost pixels. For a 300x200 client with offset 0 it becomes X=-1, Y=-1, W=302,
        ' H=100; an odd height such as 201 gives 100.5, which rounds to 100.
        gradientRect.X -= 1
        gradientRect.Y -= 1
        gradientRect.Width += 2
        gradientRect.Height = ClientRectangle.Height / 2 + PillGradientOffset

        Dim gradientOverlay As Rectangle = gradientRect
        ' For the same 300x200 example the overlay starts at Y = -1 + 100 - 0 - 3 = 96,
        ' overlapping the top band by a few pixels.
        gradientOverlay.Y += gradientRect.Height - PillGradientOffset - 3
        gradientOverlay.Height = ClientRectangle.Height
        ' A radius of 0 makes RoundRectangle return plain rectangles, so only the pill path below
        ' gets rounded corners.
        Dim topMask As GraphicsPath = RoundRectangle(gradientRect, 0, PillBoxFormCorners.All)
        Dim bottomMask As GraphicsPath = RoundRectangle(gradientOverlay, 0, PillBoxFormCorners.All)
        Dim clientPath As GraphicsPath = RoundRectangle(ClientRectangle, 0, PillBoxFormCorners.All)

        If FillArea Then m_PillHeight = Math.Max(1, ClientRectangle.Height() - (2 * PillInset))

        ' With inset 15 and the 300x200 example, the pill starts at (14,14) and is 272 wide. Width
        ' is clamped to 1 so a large inset cannot yield a zero or negative rectangle.
        Dim pillRectangle As New Rectangle(gradientRect.X + PillInset, gradientRect.Y + PillInset, Math.Max(1, gradientRect.Width - (PillInset * 2)), m_PillHeight)
        Dim pillPath As GraphicsPath = RoundRectangle(pillRectangle, m_CornerRadius, PillBoxFormCorners.All)

        Dim formGradientBrush As New LinearGradientBrush(ClientRectangle, BackColor, thirtyPercent, LinearGradientMode.Vertical)
        Dim fullGradientWhiteToFade As New LinearGradientBrush(gradientRect, thirtyPercent, twentyPercent, LinearGradientMode.Vertical)
        Dim topGradientBrush As New LinearGradientBrush(gradientOverlay, BackColor, darkGradient, LinearGradientMode.Vertical)

        Dim blend As New Blend

        ' This blend keeps the start color for the first 30 percent, changes to the end color
        ' between 30 and 70 percent, and holds the end color for the rest.
        blend.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
        blend.Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
        fullGradientWhiteToFade.Blend = blend

        If DrawGlossGradient Then
            blend = New Blend

            ' The gloss blend jumps almost to the end color within the top 10 percent, drops back
            ' near the start color by 30 percent, then reaches the end color only over the final
            ' 20 percent.
            blend.Positions = New Single() {0.0F, 0.1F, 0.2F, 0.3F, 0.8F, 1.0F}
            blend.Factors = New Single() {0.0F, 0.9F, 0.9F, 0.1F, 0.1F, 1.0F}
            formGradientBrush.Blend = blend

            pevent.Graphics.FillPath(formGradientBrush, clientPath)
            pevent.Graphics.FillPath(fullGradientWhiteToFade, topMask)
            fullGradientWhiteToFade.Dispose()
            topGradientBrush.Dispose()
        Else
            formGradientBrush.Dispose()
            fullGradientWhiteToFade.Dispose()
            topGradientBrush.Dispose()
            If DrawDarkGradient Then
                If InvertDrawGradientFill Then
                    formGradientBrush = New LinearGradientBrush(ClientRectangle, topStart, darkGradient, LinearGradientMode.Vertical)
                Else
                    formGradientBrush = New LinearGradientBrush(ClientRectangle, darkGradient, topStart, LinearGradientMode.Vertical)
                End If
            Else
                If InvertDrawGradientFill Then
                    formGradientBrush = New LinearGradientBrush(ClientRectangle, darkGradient, twentyPercent, LinearGradientMode.Vertical)
                Else
                    formGradientBrush = New LinearGradientBrush(ClientRectangle, twentyPercent, darkGradient, LinearGradientMode.Vertical)
                End If
            End If

            pevent.Graphics.FillPath(formGradientBrush, clientPath)
        End If

        formGradientBrush.Dispose()

        Dim borderGradientBrush As New LinearGradientBrush(ClientRectangle, twentyFivePercent, darkGradient, LinearGradientMode.Vertical)
        ' The border reuses whichever Blend is current: the gloss blend when DrawGlossGradient is
        ' on, otherwise the 0/0.3/0.7/1 blend set earlier.
        borderGradientBrush.Blend = blend

        Dim borderPen As New Pen(borderGradientBrush)
        borderGradientBrush.Dispose()

        ' The outer border and the pill outline are both drawn only when DrawPill is on; with it
        ' off the form has no outline at all.
        If DrawPill Then
            Dim pillBorderBrush As New LinearGradientBrush(pillRectangle, twentyFivePercent, thirtyPercent, LinearGradientMode.Vertical)
            topStart = Color.FromArgb(255, thirtyPercent.R, thirtyPercent.G, thirtyPercent.B)

            borderPen.Width = BorderWidth
            pevent.Graphics.DrawPath(borderPen, clientPath)

            borderPen.Dispose()
            borderPen = New Pen(pillBorderBrush)
            ' Outset alignment draws the pill outline outward from the path instead of centered on
            ' it.
            borderPen.Alignment = PenAlignment.Outset

            pevent.Graphics.DrawPath(borderPen, pillPath)
            borderPen.Dispose()
            pillBorderBrush.Dispose()
        Else
            borderPen.Dispose()
        End If

        clientPath.Dispose()
        topMask.Dispose()
        bottomMask.Dispose()
        pillPath.Dispose()

        ' The title color comes from TPStyle.TextColor applied to the style's back color, not from
        ' GetTextColor.
        Dim titleBrush As New SolidBrush(TPStyle.TextColor(m_tpStyle.FormBackColor))
        Dim titleFormat As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        titleFormat.Alignment = StringAlignment.Near
        titleFormat.LineAlignment = StringAlignment.Center
        Dim boundsOfTitle As Rectangle = ClientRectangle
        With boundsOfTitle
            ' The title box starts at (25,5), is 15 pixels tall and 45 pixels narrower than the
            ' client area; a 300-pixel-wide client gives a 255-pixel box. NoClip lets longer
            ' titles draw past it.
            .Width = ClientRectangle.Width - 15 - 15 - 15
            .Height = 15
            .Y = ClientRectangle.Y + 5
            .X = ClientRectangle.X + 25
        End With
        Dim rectOfTitle As RectangleF = boundsOfTitle
        pevent.Graphics.DrawString(FormTitle, m_titleFont, titleBrush, rectOfTitle, titleFormat)
        titleBrush.Dispose()
        titleFormat.Dispose()
    End Sub

    Protected Overrides Sub OnPaint( _
        ByVal e As PaintEventArgs)

        ' The grip is drawn before the text, and MyBase.OnPaint runs last, so Paint event handlers
        ' draw on top of both.
        If Resizable Then DrawGripperImage(e.Graphics)
        DrawText(e.Graphics)

        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnTextChanged( _
        ByVal e As EventArgs)

        ' Repaints on Text changes because the disabled branch of DrawText draws the Text
        ' property.
        MyBase.OnTextChanged(e)
        Invalidate()
    End Sub

    Private Sub DrawText( _
                   ByVal g As Graphics)

        ' Text color comes from the BackColor that OnPaintBackground set, through GetTextColor. It
        ' is replaced by GrayText when the form is disabled.
        Dim textBrush As New SolidBrush(GetTextColor(Me.BackColor))
        Dim boundsf As RectangleF = contentRect

        If Not Enabled Then
            textBrush.Color = SystemColors.GrayText
        End If

        Dim format As StringFormat = _
                New StringFormat(StringFormatFlags.NoWrap Or _
                                 StringFormatFlags.NoClip)

        ' With keyboard cues shown, an ampersand in the text underlines the following character;
        ' otherwise the prefix is hidden.
        If ShowKeyboardCues Then
            format.HotkeyPrefix = HotkeyPrefix.Show
        Else
            format.HotkeyPrefix = HotkeyPrefix.Hide
        End If

        ' Each ContentAlignment maps to a horizontal Alignment and a vertical LineAlignment: Left,
        ' Top is Near; Center, Middle is Center; Right, Bottom is Far.
        Select Case TextAlign

            Case ContentAlignment.TopLeft
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Near

            Case ContentAlignment.TopCenter
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Near

            Case ContentAlignment.TopRight
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Near

            Case ContentAlignment.MiddleLeft
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Center

            Case ContentAlignment.MiddleCenter
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center

            Case ContentAlignment.MiddleRight
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Center

            Case ContentAlignment.BottomLeft
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Far

            Case ContentAlignment.BottomCenter
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Far

            Case ContentAlignment.BottomRight
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Far
        End Select

        Dim showRect As Rectangle = contentRect
        ' Narrows the text box by 10 pixels on each side: X moves right by 10 and Width shrinks by
        ' 20.
        showRect.Width = showRect.Width - 20
        showRect.X = showRect.X + 10

        Dim textFont As Font = Me.Font
        textFont = Me.Font
        ' When enabled, PillText is drawn in the narrowed box; when disabled, the Text property is
        ' drawn with the disabled look in the unnarrowed box.
        If Me.Enabled Then
            g.DrawString(m_DisplayText, textFont, textBrush, showRect, format)
        Else
            ControlPaint.DrawStringDisabled(g, Me.Text, Me.Font, Me.BackColor, boundsf, format)
        End If
        textBrush.Dispose()
        format.Dispose()
    End Sub

    Private Sub DrawGripperImage( _
                   ByVal g As Graphics)
        ' Nothing is drawn when no grip image is loaded.
        If m_ResizeImage Is Nothing Then Exit Sub

        Dim image As Image = m_ResizeImage
        Dim location As Point

        ' The grip sits at the client area's bottom-right, 2 pixels in from the right edge.
        location.X = ClientRectangle.Right - image.Width - 2
        location.Y = ClientRectangle.Bottom - image.Height
        ' The image is drawn at its own pixel size, with no scaling.
        g.DrawImage(m_ResizeImage, New Rectangle(location.X, location.Y, image.Width, m_ResizeImage.Height))
    End Sub

    Private Sub DrawFocus( _
                    ByVal g As Graphics)

        Dim insideRect As Rectangle = contentRect
        insideRect.Inflate(1, 1)

        If Me.Focused AndAlso ShowFocusCues AndAlso TabStop Then
            ControlPaint.DrawFocusRectangle(g, insideRect, ForeColor, BackColor)
        End If
    End Sub

    Protected Function GetTextColor(ByVal NewColor As Color) As Color
        ' Compares the packed ARGB value against a fixed threshold: values at or above it give
        ' black unless the value is exactly zero; everything else, including zero, gives white.
        If NewColor.ToArgb() >= -8000000 Then
            If NewColor.ToArgb() <> 0 Then
                Return Color.Black
            End If
        End If
        Return Color.White
    End Function

    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As PillBoxFormCorners) As GraphicsPath
        ' Shrinking by one pixel keeps the path's right and bottom edges inside the rectangle's
        ' last pixel row and column.
        r.Width = r.Width - 1
        r.Height = r.Height - 1

        'make sure that the radius isn't too big for the rectangle.
        If radius > r.Width Then
            radius = r.Width
        End If

        If radius > r.Height Then
            radius = r.Height
        End If

        Dim workingPath As New GraphicsPath()

        'if the corner radius is <= 0, just use a normal rectangle
        If radius <= 0 Then
            workingPath.AddRectangle(r)
            Return workingPath
        End If

        'if we are rounding the top left
        If (corners And PillBoxFormCorners.TopLeft) = PillBoxFormCorners.TopLeft Then
            ' Arcs and corner points are added clockwise from the top left, so the figure's edges
            ' connect them in order.
            workingPath.AddArc(r.Left, r.Top, radius, radius, 180, 90)
        Else
            ' A zero-length line at the corner makes the path pass through the sharp corner when
            ' that corner is not rounded.
            workingPath.AddLine(r.Left, r.Top, r.Left, r.Top)
        End If

        'if we are rounding the top right
        If (corners And PillBoxFormCorners.TopRight) = PillBoxFormCorners.TopRight Then
            workingPath.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
        Else
            workingPath.AddLine(r.Right, r.Top, r.Right, r.Top)
        End If

        'if we are rounding the bottom right
        If (corners And PillBoxFormCorners.BottomRight) = PillBoxFormCorners.BottomRight Then
            workingPath.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
        Else
            workingPath.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
        End If

        'if we are rounding the bottom Left
        If (corners And PillBoxFormCorners.BottomLeft) = PillBoxFormCorners.BottomLeft Then
            workingPath.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
        Else
            workingPath.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
        End If

        ' Closing the figure adds the left edge from the last bottom-left point back to the start.
        workingPath.CloseFigure()

        Return workingPath
    End Function
#End Region

#Region "Draqw color methods"

    ''' <summary>
    ''' Darkens each channel by percent of its own value and keeps alpha, so results stay within 0
    ''' to 255. For R=200 at 10 percent, R becomes 200 - 20 = 180. Percent outside 0 to 100 throws.
    ''' </summary>
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim a As Integer = colorIn.A
        Dim r As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
        Dim g As Integer = colorIn.G - CInt(colorIn.G / 100 * percent)
        Dim b As Integer = colorIn.B - CInt(colorIn.B / 100 * percent)

        Return Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Moves each channel toward 255 by percent of the remaining distance. For R=100 at 30 percent,
    ''' 155/100*30 = 46.5, which CInt rounds to even, 46, giving 146.
    ''' </summary>
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim a As Integer = colorIn.A
        Dim r As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        Dim g As Integer = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        Dim b As Integer = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)

        Return Color.FromArgb(a, r, g, b)
    End Function

#End Region

    ''' <summary>
    ''' Raised by the TPStyle instance; restyles the child controls so they match the new style.
    ''' </summary>
    Private Sub tpstyleChanged() Handles m_tpStyle.StyleChanged
        updateControlStyle()
    End Sub

    Private Sub updateControlStyle()
        Dim con As Control

        ' Only direct children of the form are visited, and Panels are skipped, so controls inside
        ' a Panel are not restyled here.
        For Each con In Me.Controls
            If Not TypeOf con Is Panel Then
                m_tpStyle.StyleControl(con, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restyles the children whenever visibility changes, so a form shown after a style change
    ''' still matches the style.
    ''' </summary>
    Private Sub PillBoxForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        updateControlStyle()
    End Sub

    Private Sub PillBoxForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Resizable Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' A drag starts only for a left press inside the bottom-right resize square while
                ' Resizable is on.
                If IsInResizeRegion(e.X, e.Y) Then
                    m_Down = True
                End If
            End If
        End If
    End Sub

    Private Sub PillBoxForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' The cursor is chosen only on entry, using the mouse position converted to client
        ' coordinates; it is not updated while the mouse moves inside the form.
        Dim coords = PointToClient(MousePosition)
        If Resizable AndAlso IsInResizeRegion(coords.X, coords.Y) Then
            Cursor = Windows.Forms.Cursors.SizeNWSE
        Else
            Cursor = Windows.Forms.Cursors.Arrow
        End If
    End Sub

    Private Sub PillBoxForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Cursor IsNot Windows.Forms.Cursors.Arrow Then Cursor = Windows.Forms.Cursors.Arrow
    End Sub

    Private Sub PillBoxForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Resizes only while a drag is active and resizing is still enabled.
        If m_Down = False Or Not Resizable Then Exit Sub
        Dim w
        ' The new width is the cursor's screen X minus the form's Location X, so the right edge
        ' follows the cursor; the height stays the same.
        w = MousePosition.X - Location.X
        Width = w
    End Sub

    Private Sub PillBoxForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Any button release ends the drag.
        m_Down = False
    End Sub

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' Assigning Nothing to a WithEvents field removes the Handles subscription, so later
        ' StyleChanged events no longer reach this disposed form.
        m_tpStyle = Nothing
    End Sub

End Class
