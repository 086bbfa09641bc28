' Draws the form's whole surface itself. OnPaintBackground lays down the gradient fills, an
' optional rounded pill outline, an optional double border and the title. OnPaint then adds the
' resize grip, the pill text and the title again before raising the Paint event. Every property
' setter stores its value and invalidates, so the next paint pass reads the new setting; FillArea
' is the one case where painting writes back, recomputing the pill height from the client size.
' RoundRectangle, DarkenColor and LightenColor turn BackColor and rectangles into paths and
' gradient stops. Mouse handlers share m_Down: while Resizable is on, a left press in the
' bottom-right 20-pixel square arms it, moves change the width, and release raises ResizeEnd and
' disarms it.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class PillBoxForm

#Region " Fields "

   ''' <summary>
   ''' Layout area for DrawText, including its disabled-state drawing, and for DrawFocus, which
   ''' draws one pixel outside it.
   ''' </summary>
   Private contentRect As Rectangle
   Private m_DrawGlossGradient As Boolean = True
   Private m_BorderWidth As Integer = 1
   Private m_DisplayText As String
   Private m_CornerRadius As Integer = 8
   ''' <summary>
   ''' Backing value for PillHeight. OnPaintBackground overwrites it whenever FillArea is on, and
   ''' the overwritten value stays after FillArea is turned off until PillHeight is set again.
   ''' </summary>
   Private m_PillHeight As Integer = 8
   ''' <summary>
   ''' Starts at PillBoxFormCorners.None, which is zero, matching the DefaultValue attribute on
   ''' RoundCorners.
   ''' </summary>
   Private m_RoundCorners As PillBoxFormCorners
   Private m_TextAlign As ContentAlignment = ContentAlignment.MiddleRight
   Private m_DrawPill As Boolean = True
   Private m_DrawBorder As Boolean = False
   Private m_FillArea As Boolean = False
   ''' <summary>
   ''' Backing value for PillInset: the gap left between the glass band's top-left corner and the
   ''' pill, and trimmed from the pill's width on both sides.
   ''' </summary>
   Private m_BorderSize As Integer = 15

   ''' <summary>
   ''' Backing value for PillGradientOffset; OnPaintBackground adds it to the height of the top
   ''' glass band.
   ''' </summary>
   Private m_GradientOffset As Integer = 0


#End Region

#Region " Properties "

   Private m_Title As String = ""
   Private m_TTStyle As TTStyle = TTStyle.GetInstance()

   ''' <summary>
   ''' Title font used by both paint passes, independent of the form's own Font.
   ''' </summary>
   Private m_titleFont As System.Drawing.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
   Private m_invertGradient As Boolean = False


#Region "settings"
   Private m_EnableGradient As Boolean = True
   ''' <summary>
   ''' Like every property setter in this class, it returns early on an unchanged value so no
   ''' repaint is queued; otherwise it stores the value and invalidates. When off, OnPaintBackground
   ''' skips every gradient fill, leaving only the base background, pill outline, border and title.
   ''' </summary>
   <Category("Appearance")> _
   <Description("Enable gradient fill")> _
   <DefaultValue(True)> _
   Public Property EnableGradient() As Boolean
      Get
         Return Me.m_EnableGradient
      End Get
      Set(ByVal value As Boolean)
         If m_EnableGradient = value Then Exit Property
         m_EnableGradient = value
         Invalidate()
      End Set
   End Property

   Private m_darkGradient As Boolean = False
   ''' <summary>
   ''' Consulted only when EnableGradient is on and DrawGlossGradient is off, and then it takes
   ''' precedence over InvertDrawGradientFill.
   ''' </summary>
   <Category("Appearance")> _
   <Description("Draw the gradient fill")> _
   <DefaultValue(False)> _
   Public Property DrawDarkGradient() As Boolean
      Get
         Return Me.m_darkGradient
      End Get
      Set(ByVal value As Boolean)
         If m_darkGradient = value Then Exit Property
         m_darkGradient = value
         Invalidate()
      End Set
   End Property

   ''' <summary>
   ''' Gates the grip image in OnPaint and each of the mouse-resize handlers.
   ''' </summary>
   Private m_Resizable As Boolean = False

   <Category("Behavior"), _
   Description("Resize form"), _
   DefaultValue(False)> _
   Public Property Resizable() As Boolean
      Get
         Return m_Resizable
      End Get
      Set(ByVal value As Boolean)
         If m_Resizable = value Then Exit Property
         m_Resizable = value
         Invalidate()
      End Set
   End Property

   <Category("Behavior"), _
   Description("Is in the middle of Resizing form"), _
   DefaultValue(False)> _
   Public ReadOnly Property IsResizing() As Boolean
      Get
         ' True only between a left press inside the grip region and the following MouseUp, and
         ' only while Resizable stays on.
         Return Resizable And m_Down
      End Get
   End Property

   ''' <summary>
   ''' DrawGripperImage returns without drawing when this is Nothing.
   ''' </summary>
   Private m_ResizeImage As Image = My.Resources.resize_grip
   ''' <summary>
   ''' Set by MouseDown inside the grip, read by MouseMove to resize, cleared by MouseUp.
   ''' </summary>
   Private m_Down = False

#End Region

   ''' <summary>
   ''' gradient fill
   ''' </summary>
   <Category("Appearance"), _
   Description("Draw the gradient fill"), _
   DefaultValue(True)> _
   Public Property DrawGlossGradient() As Boolean
      Get
         Return Me.m_DrawGlossGradient
      End Get
      Set(ByVal value As Boolean)
         If m_DrawGlossGradient = value Then Exit Property
         m_DrawGlossGradient = value
         Invalidate()
      End Set
   End Property

   ''' <summary>
   ''' Used only on the plain, non-gloss path and only when DrawDarkGradient is off; it flips the
   ''' ramp so the darker stop is at the top and the lighter one at the bottom.
   ''' </summary>
   <Category("Appearance"), _
   Description("Draw the gradient fill upsidedown"), _
   DefaultValue(False)> _
   Public Property InvertDrawGradientFill() As Boolean
      Get
         Return Me.m_invertGradient
      End Get
      Set(ByVal value As Boolean)
         If m_invertGradient = value Then Exit Property
         m_invertGradient = value
         Invalidate()
      End Set
   End Property


   ''' <summary>
   ''' Fill the form
   ''' </summary>
   <Category("Appearance"), _
   Description("Fill the entire form with the pill"), _
   DefaultValue(False)> _
   Public Property FillArea() As Boolean
      Get
         Return Me.m_FillArea
      End Get
      Set(ByVal value As Boolean)
         If m_FillArea = value Then Exit Property
         m_FillArea = value
         Invalidate()
      End Set
   End Property

   <Category("Appearance"), _
  Description("Draw the pill"), _
  DefaultValue(True)> _
  Public Property DrawPill() As Boolean
      Get
         Return Me.m_DrawPill
      End Get
      Set(ByVal value As Boolean)
         If m_DrawPill = value Then Exit Property
         m_DrawPill = value
         Invalidate()
      End Set
   End Property

   <Category("Appearance"), _
     Description("Draw the border"), _
     DefaultValue(False)> _
     Public Property DrawBorder() As Boolean
      Get
         Return Me.m_DrawBorder
      End Get
      Set(ByVal value As Boolean)
         If m_DrawBorder = value Then Exit Property
         m_DrawBorder = value
         Invalidate()
      End Set
   End Property

   <Category("Appearance"), _
   Description("Defines thw border width of the PillBox."), _
   DefaultValue(1)> _
   Public Property BorderWidth() As Integer
      Get
         Return Me.m_BorderWidth
      End Get
      Set(ByVal value As Integer)
         If m_BorderWidth = value Then Exit Property
         m_BorderWidth = value
         Invalidate()
      End Set
   End Property

   <Category("Appearance"), _
   Description("Defines thw height of the PillBox."), _
   DefaultValue(8)> _
   Public Property PillHeight() As Integer
      Get
         Return Me.m_PillHeight
      End Get
      Set(ByVal value As Integer)
         If m_PillHeight = value Then Exit Property
         m_PillHeight = value
         Invalidate()
      End Set
   End Property

   ''' <summary>
   ''' Added to half the client height to size the top glass band; with a 200-pixel client and a
   ''' value of 10 the band is 110 pixels high.
   ''' </summary>
   <Category("Appearance"), _
   Description("Defines the X offset of the pill."), _
   DefaultValue(0)> _
   Public Property PillGradientOffset() As Integer
      Get
         Return Me.m_GradientOffset
      End Get
      Set(ByVal value As Integer)
         If m_GradientOffset = value Then Exit Property
         m_GradientOffset = value
         Invalidate()
      End Set
   End Property

   <Category("Appearance"), _
   Description("Defines the border around the PillBox."), _
   DefaultValue(15)> _
   Public Property PillInset() As Integer
      Get
         Return Me.m_BorderSize
      End Get
      Set(ByVal value As Integer)
         If m_BorderSize = value Then Exit Property
         m_BorderSize = value
         Invalidate()
      End Set
   End Property


   ''' <summary>
   ''' Passed to RoundRectangle as the size of each corner's arc box, so the visible rounding is
   ''' half of it, and it is clamped to the pill's width and height less one.
   ''' </summary>
   <Category("Appearance"), _
   Description("Defines the radius of the controls RoundedCorners."), _
   DefaultValue(8)> _
   Public Property CornerRadius() As Integer
      Get
         Return Me.m_CornerRadius
      End Get
      Set(ByVal value As Integer)
         If m_CornerRadius = value Then Exit Property
         m_CornerRadius = value
         Invalidate()
      End Set
   End Property


   ''' <summary>
   ''' Drawn at 16 points by DrawText while the form is enabled. VB string equality treats Nothing
   ''' and the empty string as equal, so switching between those two does not repaint.
   ''' </summary>
   <Category("Appearance"), Description("Gets/sets the display text."), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
   Public Property PillText() As String
      Get
         Return m_DisplayText
      End Get
      Set(ByVal value As String)
         If m_DisplayText = value Then Exit Property
         m_DisplayText = value
         Invalidate()
      End Set
   End Property

   ''' <summary>
   ''' Drawn in white with m_titleFont at 25 pixels in and 5 down, by both paint passes.
   ''' </summary>
   <Category("Appearance"), Description("Gets/sets the title text."), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
   Public Property FormTitle() As String
      Get
         Return m_Title
      End Get
      Set(ByVal value As String)
         If m_Title = value Then Exit Property
         m_Title = value

         Invalidate()
      End Set
   End Property

   <Category("Appearance"), _
   Description("Gets/sets the corners of the control to round."), _
   DefaultValue(GetType(PillBoxFormCorners), "None"), _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
   Editor(GetType(RoundCornersEditor), GetType(System.Drawing.Design.UITypeEditor))> _
   Public Property RoundCorners() As PillBoxFormCorners
      Get
         Return Me.m_RoundCorners
      End Get
      Set(ByVal value As PillBoxFormCorners)
         If m_RoundCorners = value Then Exit Property
         m_RoundCorners = value
         Invalidate()
      End Set
   End Property

   <DefaultValue(GetType(ContentAlignment), "MiddleRight"), _
       Category("Appearance"), _
       Description("The alignment of the text that will be displayed in the face of the control.")> _
       Public Property TextAlign() As ContentAlignment
      Get
         Return Me.m_TextAlign
      End Get

      Set(ByVal v As ContentAlignment)

         ' IsDefined accepts only single named members, so an ORed combination is rejected here
         ' and the Select Case in DrawText always finds a matching case.
         If Not [Enum].IsDefined(GetType(ContentAlignment), v) Then
            Throw New InvalidEnumArgumentException("value", CInt(v), GetType(ContentAlignment))
         End If

         If m_TextAlign = v Then Exit Property
         m_TextAlign = v
         Invalidate()
      End Set
   End Property

#End Region

#Region " Cache Stuff "

   Public Sub New()
      InitializeComponent()

      ' UserPaint with AllPaintingInWmPaint routes background and foreground drawing through the
      ' paint message. OptimizedDoubleBuffer renders both off-screen to avoid flicker.
      ' ResizeRedraw repaints the whole client on every resize, which the size-dependent gradients
      ' and pill need.
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
      ControlStyles.UserPaint Or _
      ControlStyles.ResizeRedraw Or _
      ControlStyles.OptimizedDoubleBuffer, True)
      ' Applies the changed style bits to the existing window.
      Me.UpdateStyles()
   End Sub

#End Region

#Region " Overrides "
   Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
      MyBase.OnPaintBackground(pevent)

      ' A zero-sized client would make the LinearGradientBrush constructors below throw, so
      ' painting stops after the base background.
      If (Me.ClientRectangle.Width = 0 OrElse Me.ClientRectangle.Height = 0) Then
         Exit Sub
      End If

      Dim rtl As Boolean = (Me.RightToLeft = Windows.Forms.RightToLeft.Yes)

      ' Four shades derived from BackColor. With a red channel of 200, borderStop gets 180,
      ' outerBorder 150, innerGradientColor 214 and gradientStop 228.
      Dim borderStop As Color = DarkenColor(Me.BackColor, 10)
      Dim outerBorder As Color = DarkenColor(Me.BackColor, 25)
      Dim innerGradientColor As Color = LightenColor(Me.BackColor, 25)
      Dim gradientStop As Color = LightenColor(Me.BackColor, 50)

      pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

      Dim beginColor As Color = innerGradientColor
      Dim endColor As Color = outerBorder

      ' Top glass band: the client rectangle pushed one pixel out on the left, top and right, then
      ' cut to half the client height plus PillGradientOffset. A 300 by 200 client with offset 0
      ' gives (-1, -1, 302, 100).
      Dim glassOverlayRect As Rectangle = Me.ClientRectangle
      glassOverlayRect.X -= 1
      glassOverlayRect.Y -= 1
      glassOverlayRect.Width += 2
      glassOverlayRect.Height = CInt(Me.ClientRectangle.Height / 2 + Me.PillGradientOffset)

      Dim botGradientRect As Rectangle = glassOverlayRect
      botGradientRect.Y += glassOverlayRect.Height - Me.PillGradientOffset - 3
      botGradientRect.Height = Me.ClientRectangle.Height

      Dim glassPath As GraphicsPath = RoundRectangle(glassOverlayRect, 0, PillBoxFormCorners.All)
      Dim botGradientGlassPath As GraphicsPath = RoundRectangle(botGradientRect, 0, PillBoxFormCorners.All)

      ' Writing the field rather than PillHeight avoids that property's Invalidate call during
      ' painting.
      If Me.FillArea = True Then
         Me.m_PillHeight = Math.Max(1, Me.ClientRectangle.Height - (2 * (Me.PillInset)))
      End If

      ' The pill is inset from the glass band's corner, so with inset 15 it starts at (14, 14).
      ' For a 300-pixel client its width is 302 - 30 = 272, never below 1, and its height is the
      ' pill height.
      Dim r As New Rectangle(glassOverlayRect.X + Me.PillInset, glassOverlayRect.Y + Me.PillInset, Math.Max(1, glassOverlayRect.Width - Me.PillInset * 2), Me.m_PillHeight)
      ' The pill is rounded on all four corners. clientPath passes radius 0, which RoundRectangle
      ' turns into a plain rectangle one pixel smaller than the client.
      Dim buttonArea As GraphicsPath = RoundRectangle(r, Me.CornerRadius, PillBoxFormCorners.All)
      Dim clientPath As GraphicsPath = RoundRectangle(Me.ClientRectangle, 0, PillBoxFormCorners.All)

      ' sets the background to 50% gradient 
      Dim outerGradient As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, gradientStop, LinearGradientMode.Vertical)
      Dim innerGradient As LinearGradientBrush = New LinearGradientBrush(glassOverlayRect, gradientStop, innerGradientColor, LinearGradientMode.Vertical)
      Dim botGradientGradient As LinearGradientBrush = New LinearGradientBrush(botGradientRect, Me.BackColor, borderStop, LinearGradientMode.Vertical)
      Dim gradient As Drawing2D.Blend = New Drawing2D.Blend
      ' Holds gradientStop over the top 30% of the glass band, ramps to innerGradientColor between
      ' 30% and 70%, then holds that colour to the bottom. The later border brush reuses this
      ' blend unless the gloss branch replaces it.
      gradient.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
      gradient.Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
      innerGradient.Blend = gradient

      If Me.EnableGradient = True Then
         If Me.DrawGlossGradient = True Then
            gradient = New Drawing2D.Blend
            ' Gloss blend over the whole client: BackColor at the top, 90% of the way to
            ' gradientStop by 10% and held to 20%, falling to 10% at the middle, held to 80%, then
            ' full gradientStop at the bottom edge.
            gradient.Positions = New Single() {0.0F, 0.1F, 0.2F, 0.5F, 0.8F, 1.0F}
            gradient.Factors = New Single() {0.0F, 0.9F, 0.9F, 0.1F, 0.1F, 1.0F}
            outerGradient.Blend = gradient
            ' The client fill goes first and the glass band second, so the band covers the upper
            ' half of the gloss.
            pevent.Graphics.FillPath(outerGradient, clientPath)
            pevent.Graphics.FillPath(innerGradient, glassPath)
         Else
            ' The gloss brush is freed before the variable is reassigned; the Dispose after the If
            ' then frees whichever brush the variable finally holds.
            outerGradient.Dispose()
            If DrawDarkGradient = True Then
               ' beginColor still holds innerGradientColor here, so this ramp runs from borderStop
               ' at the top to innerGradientColor at the bottom.
               outerGradient = New LinearGradientBrush(Me.ClientRectangle, borderStop, beginColor, LinearGradientMode.Vertical)
            Else
               If Me.InvertDrawGradientFill = True Then
                  outerGradient = New LinearGradientBrush(Me.ClientRectangle, borderStop, innerGradientColor, LinearGradientMode.Vertical)
               Else
                  ' Default plain ramp: lighter at the top, darker at the bottom.
                  outerGradient = New LinearGradientBrush(Me.ClientRectangle, innerGradientColor, borderStop, LinearGradientMode.Vertical)
               End If
            End If

            pevent.Graphics.FillPath(outerGradient, clientPath)

         End If

      End If
      outerGradient.Dispose()
      innerGradient.Dispose()
      botGradientGradient.Dispose()
      ' Actually draws the border
      Dim pen As Pen
      Dim borderGradientVert As New LinearGradientBrush(Me.ClientRectangle, outerBorder, borderStop, LinearGradientMode.Vertical)

      borderGradientVert.Blend = gradient
      pen = New Pen(borderGradientVert)
      borderGradientVert.Dispose()


      If Me.DrawPill Then

         ' The pill outline shades from outerBorder at the pill's top to gradientStop at its
         ' bottom.
         Dim innerButtonBorder As New LinearGradientBrush(r, outerBorder, gradientStop, LinearGradientMode.Vertical)

         beginColor = Color.FromArgb(255, gradientStop.R, gradientStop.G, gradientStop.B)

         pen.Dispose()
         pen = New Pen(innerButtonBorder)
         pen.Width = Me.BorderWidth
         pen.Alignment = Drawing2D.PenAlignment.Outset

         pevent.Graphics.DrawPath(pen, buttonArea)
         innerButtonBorder.Dispose()
         pen.Dispose()
      Else
         pen.Dispose()
      End If

      ' Double border: a 2-pixel white line on the client outline, then a 1-pixel black rectangle
      ' inflated by -2 so it sits just inside the white one.
      If Me.DrawBorder = True Then

         pen = New Pen(Color.White)
         pen.Width = 2
         pevent.Graphics.DrawPath(pen, clientPath)
         pen.Dispose()

         Dim innerBorderRect As Rectangle = Me.ClientRectangle
         innerBorderRect.Inflate(-2, -2)

         pen = New Pen(Color.Black)

         pen.Width = 1.0
         Using innerBorderPath As GraphicsPath = RoundRectangle(innerBorderRect, 0, PillBoxFormCorners.All)
            pevent.Graphics.DrawPath(pen, innerBorderPath)
         End Using
         pen.Dispose()


      End If
      ' RoundRectangle returns a new path for each call, so this method owns these paths and frees
      ' them here.
      clientPath.Dispose()
      glassPath.Dispose()
      botGradientGlassPath.Dispose()
      buttonArea.Dispose()
      ' End Draw the border

      ' Draws the text in the form
      Dim ForeTextColor As Color = Color.White
      Dim myBrush As SolidBrush = New SolidBrush(ForeTextColor)
      Dim myFormat As New StringFormat(StringFormatFlags.NoClip Or StringFormatFlags.NoWrap)
      myFormat.LineAlignment = StringAlignment.Center
      Dim myRectangle As RectangleF

      ' Title box: 25 pixels in, 5 down, 15 high and 45 narrower than the client. A 300-pixel
      ' client gives a box 255 pixels wide.
      Dim rectTestClientRectangle As Rectangle = ClientRectangle
      rectTestClientRectangle.Width = ClientRectangle.Width - 15 - 15 - 15
      rectTestClientRectangle.Height = 15
      rectTestClientRectangle.Y = ClientRectangle.Y + 5
      rectTestClientRectangle.X = ClientRectangle.X + 25

      myRectangle = rectTestClientRectangle

      ' Right-to-left titles go through TextRenderer at the box's top-left corner; that overload
      ' takes no format or box size, so myFormat does not apply to them.
      If Me.RightToLeft = RightToLeft.Yes Then

         TextRenderer.DrawText(pevent.Graphics, FormTitle, m_titleFont, New Point(CInt(myRectangle.X), CInt(myRectangle.Y)), ForeTextColor)

      Else

         pevent.Graphics.DrawString(FormTitle, m_titleFont, myBrush, myRectangle, myFormat)

      End If
      myBrush.Dispose()
      myFormat.Dispose()

   End Sub

   Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

      ' Order of drawing: grip first, then pill text, then the title. MyBase.OnPaint runs last so
      ' Paint event handlers draw on top of all of it.
      If Resizable Then Me.DrawGripperImage(e.Graphics)


      Me.DrawText(e.Graphics)

      Dim ForeTextColor As Color = Color.White
      Dim myBrush As SolidBrush = New SolidBrush(ForeTextColor)
      Dim myFormat As New StringFormat(StringFormatFlags.NoClip Or StringFormatFlags.NoWrap)
      myFormat.Alignment = StringAlignment.Near
      myFormat.LineAlignment = StringAlignment.Center
      Dim myRectangle As RectangleF

        ' Same title box as the background pass; a client rectangle's origin is always (0, 0), so
        ' the absolute 5 and 25 land in the same place.
        Dim rectTestClientRectangle As Rectangle = ClientRectangle
        rectTestClientRectangle.Width = ClientRectangle.Width - 15 - 15 - 15
        rectTestClientRectangle.Height = 15
        rectTestClientRectangle.Y = 5
        rectTestClientRectangle.X = 25

        myRectangle = CType(rectTestClientRectangle, RectangleF)

      If Me.RightToLeft = RightToLeft.Yes Then
            TextRenderer.DrawText(e.Graphics, FormTitle, m_titleFont, New Point(CInt(myRectangle.X), CInt(myRectangle.Y)), ForeTextColor)
      Else
            e.Graphics.DrawString(FormTitle, m_titleFont, myBrush, myRectangle, myFormat)
      End If
      myBrush.Dispose()
      myFormat.Dispose()

      MyBase.OnPaint(e)

   End Sub

   Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
      MyBase.OnTextChanged(e)
      ' DrawText paints Text only while the form is disabled; this repaint keeps that drawing in
      ' step.
      Me.Invalidate()
   End Sub

   Private Sub DrawText(ByVal g As Graphics)
      Dim textColor As Color = TTStyle.TextColor(BackColor)
      Dim b As SolidBrush = New SolidBrush(textColor)

      Dim rectF1 As RectangleF = contentRect

      If Not Me.Enabled Then
         b.Color = SystemColors.GrayText
      End If


      Dim format As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)

      ' With keyboard cues on, an ampersand underlines the next character; otherwise ampersands
      ' are dropped without underlining.
      If ShowKeyboardCues Then
         format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
      Else
         format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Hide
      End If

      ' The column part of TextAlign sets Alignment (Left Near, Center Center, Right Far) and the
      ' row part sets LineAlignment (Top Near, Middle Center, Bottom Far). The default MiddleRight
      ' gives Far and Center.
      Select Case Me.TextAlign
         Case ContentAlignment.TopLeft
            format.Alignment = StringAlignment.Near
            format.LineAlignment = StringAlignment.Near
            Exit Select

         Case ContentAlignment.TopCenter
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Near
            Exit Select

         Case ContentAlignment.TopRight
            format.Alignment = StringAlignment.Far
            format.LineAlignment = StringAlignment.Near
            Exit Select

         Case ContentAlignment.MiddleLeft
            format.Alignment = StringAlignment.Near
            format.LineAlignment = StringAlignment.Center
            Exit Select

         Case ContentAlignment.MiddleCenter
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center
            Exit Select

         Case ContentAlignment.MiddleRight
            format.Alignment = StringAlignment.Far
            format.LineAlignment = StringAlignment.Center
            Exit Select

         Case ContentAlignment.BottomLeft
            format.Alignment = StringAlignment.Near
            format.LineAlignment = StringAlignment.Far
            Exit Select

         Case ContentAlignment.BottomCenter
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Far
            Exit Select

         Case ContentAlignment.BottomRight
            format.Alignment = StringAlignment.Far
            format.LineAlignment = StringAlignment.Far
            Exit Select
      End Select

      ' Text area is contentRect narrowed by 10 pixels on each side.
      Dim rectTextArea As Rectangle = contentRect
      rectTextArea.Width = rectTextArea.Width - 20
      rectTextArea.X = rectTextArea.X + 10
      Dim textFont As Font = Me.Font

      ' This overload measures 16 in points with a regular style, so only the family carries over
      ' from Font; the size no longer follows Font.Size.
      textFont = New Font(textFont.FontFamily, 16) ' Makes it bigger.

      ' Enabled forms show PillText in the 16-point font, and right-to-left text goes through
      ' TextRenderer at the area's top-left, ignoring format. Disabled forms show Text instead, in
      ' the form's own Font, drawn by ControlPaint over contentRect.
      If Me.Enabled Then
         If Me.RightToLeft = RightToLeft.Yes Then
            TextRenderer.DrawText(g, m_DisplayText, textFont, New Point(rectTextArea.X, rectTextArea.Y), textColor)
         Else
            g.DrawString(m_DisplayText, textFont, b, rectTextArea, format)
         End If
      Else
            ControlPaint.DrawStringDisabled(g, Me.Text, Me.Font, BackColor, rectF1, format)
      End If

      b.Dispose()
      format.Dispose()
      ' textFont was reassigned before this point, so only the 16-point copy is disposed, not the
      ' form's Font.
      textFont.Dispose()
   End Sub

   Private Sub DrawGripperImage(ByVal g As Graphics)
      If (m_ResizeImage Is Nothing) Then Return

      ' Draw the gripper.
      Dim im As Image = m_ResizeImage
      Dim pt As Point

      ' The grip sits 2 px in from the right edge of the client area and flush with its bottom.
      pt.X = (ClientRectangle.Right - im.Width) - 2
      pt.Y = ClientRectangle.Bottom - im.Height

      ' Draw the image.
      g.DrawImage(m_ResizeImage, New Rectangle(pt.X, pt.Y, im.Width, m_ResizeImage.Height))
   End Sub

   ''' <summary>
   ''' Draws only when the form has focus, focus cues are showing and TabStop is set, one pixel
   ''' outside contentRect.
   ''' </summary>
   Private Sub DrawFocus(ByVal g As Graphics)
      Dim focusRect As Rectangle = Me.contentRect
      focusRect.Inflate(1, 1)

      If Me.Focused And Me.ShowFocusCues And Me.TabStop Then
         ControlPaint.DrawFocusRectangle(g, focusRect, Me.ForeColor, Me.BackColor)
      End If
   End Sub

#End Region

#Region " Drawing Helpers "
   ''' <summary>
   ''' Each read builds a new path with an 8-pixel arc box on all corners; the caller owns it and
   ''' must dispose it.
   ''' </summary>
   Private ReadOnly Property FormShape() As GraphicsPath
      Get
         Return RoundRectangle(Me.ClientRectangle, 8, PillBoxFormCorners.All)
      End Get
   End Property

   ''' <summary>
   ''' Powers of two so corners combine with Or and are tested with And; All equals 15.
   ''' </summary>
   <System.Flags()> _
   Public Enum PillBoxFormCorners
      None = 0
      TopLeft = 1
      TopRight = 2
      BottomLeft = 4
      BottomRight = 8
      All = TopLeft Or TopRight Or BottomLeft Or BottomRight
   End Enum
   ''' <summary>
   ''' Builds a closed path around r, using radius as the width and height of each corner's arc box.
   ''' Only the corners flagged in corners are rounded. The caller owns the returned path.
   ''' </summary>
   Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As PillBoxFormCorners) As GraphicsPath
      ' Right and Bottom lie one past the last pixel, so shrinking by one keeps the right and
      ' bottom strokes inside r; a 300 by 200 client becomes a path from (0, 0) to (299, 199).
      r.Width = r.Width - 1
      r.Height = r.Height - 1
      ' Keeps an arc box within the shrunk rectangle; a pill 8 pixels high with CornerRadius 8
      ' ends up with a 7-pixel arc box.
      If radius > r.Width Then radius = r.Width
      If radius > r.Height Then radius = r.Height


      Dim path As New GraphicsPath()

      ' Radius 0, as the client and glass paths pass, yields a plain rectangle and ignores
      ' corners.
      If radius <= 0 Then
         path.AddRectangle(r)
      Else
         ' top left
         If (corners And PillBoxFormCorners.TopLeft) = PillBoxFormCorners.TopLeft Then
            ' Corners are visited clockwise from the top left, each arc a quarter turn starting at
            ' 180, 270, 0 and 90 degrees. GraphicsPath joins consecutive segments with straight
            ' edges.
            path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
         Else
            Dim rx As Integer = r.Left
            Dim ry As Integer = r.Top
            ' A square corner is a zero-length line at the corner point, so the neighbouring
            ' straight edges still meet there.
            path.AddLine(rx, ry, rx, ry)
         End If

         ' top right
         If (corners And PillBoxFormCorners.TopRight) = PillBoxFormCorners.TopRight Then
            path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
         Else
            Dim rx As Integer = r.Right
            Dim ry As Integer = r.Top
            path.AddLine(rx, ry, rx, ry)
         End If

         ' bottom right
         If (corners And PillBoxFormCorners.BottomRight) = PillBoxFormCorners.BottomRight Then
            path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
         Else
            Dim rx As Integer = r.Right
            Dim ry As Integer = r.Bottom
            path.AddLine(rx, ry, rx, ry)
         End If

         ' bottom left
         If (corners And PillBoxFormCorners.BottomLeft) = PillBoxFormCorners.BottomLeft Then
            path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
         Else
            Dim rx As Integer = r.Left
            Dim ry As Integer = r.Bottom
            path.AddLine(rx, ry, rx, ry)
         End If

         ' Adds the left edge from the bottom-left corner back to the start.
         path.CloseFigure()
      End If
      Return path
   End Function

   ''' <summary>
   ''' Moves each channel towards 0 by percent of its own value and keeps alpha; percent outside 0
   ''' to 100 throws. CInt rounds half to even, so 200 at 10% gives 180 while 5 at 10% stays 5.
   ''' </summary>
   Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color


      If percent < 0 OrElse percent > 100 Then
         Throw New ArgumentOutOfRangeException("percent")
      End If

      Dim alpha As Integer = colorIn.A

      Dim red As Integer = colorIn.R - CInt((colorIn.R / 100.0) * percent)
      Dim green As Integer = colorIn.G - CInt((colorIn.G / 100.0) * percent)
      Dim blue As Integer = colorIn.B - CInt((colorIn.B / 100.0) * percent)

      Return Color.FromArgb(alpha, red, green, blue)
   End Function

   ''' <summary>
   ''' Moves each channel towards 255 by percent of the remaining gap. For 200 at 50% the gap is 55,
   ''' 27.5 rounds to 28, and the result is 228. At 100% every channel becomes 255.
   ''' </summary>
   Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color

      If percent < 0 OrElse percent > 100 Then
         Throw New ArgumentOutOfRangeException("percent")
      End If

      Dim alpha As Integer = colorIn.A
      Dim red As Integer = colorIn.R + CInt(((255 - colorIn.R) / 100.0) * percent)
      Dim green As Integer = colorIn.G + CInt(((255 - colorIn.G) / 100.0) * percent)
      Dim blue As Integer = colorIn.B + CInt(((255 - colorIn.B) / 100.0) * percent)

      Return Color.FromArgb(alpha, red, green, blue)
   End Function

   ''' <summary>
   ''' A 20-pixel square at the bottom-right, measured from the form's outer Width and Height. Each
   ''' read returns a new Region that the caller must dispose.
   ''' </summary>
   Private ReadOnly Property ResizeRegion() As Region
      Get
         Dim gripRect As Rectangle = New Rectangle(Me.Width - 20, Me.Height - 20, 20, 20)
         Return New Region(gripRect)
      End Get
   End Property

   Private Function IsInResizeRegion(ByVal x As Integer, ByVal y As Integer) As Boolean
      ' Using disposes the Region even though the result is returned from inside the block.
      Using rgn As Region = ResizeRegion
         Return rgn.IsVisible(x, y)
      End Using
   End Function

   Private Sub PillBoxForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
      ' Only arms the drag; MouseMove does the resizing.
      If Resizable AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
         If IsInResizeRegion(e.X, e.Y) Then m_Down = True
      End If

   End Sub

   Private Sub PillBoxForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
      ' The cursor is chosen only when the pointer enters the form, from its position at that
      ' moment in client coordinates.
      Dim p As Point = Me.PointToClient(Control.MousePosition)

      If Resizable AndAlso IsInResizeRegion(p.X, p.Y) Then
         ' Right-to-left forms mirrored by RightToLeftLayout get the mirrored diagonal cursor.
         If Not RightToLeft = RightToLeft.No AndAlso RightToLeftLayout Then
            Me.Cursor = Cursors.SizeNESW
         Else
            Me.Cursor = Cursors.SizeNWSE
         End If
      Else
         Me.Cursor = Cursors.Arrow
      End If
   End Sub

   Private Sub PillBoxForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
      ' Assigns only when the cursor differs, skipping redundant cursor changes.
      If Me.Cursor IsNot Cursors.Arrow Then Me.Cursor = Cursors.Arrow
   End Sub

   Private Sub PillBoxForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
      ' Does nothing unless a drag armed in MouseDown is in progress. Only the width follows the
      ' pointer; the height is left unchanged.
      If m_Down = False Or Resizable = False Then Return

      ' Screen X minus the form's left edge: a form at X 100 with the pointer at 500 becomes 400
      ' wide.
      Dim newWidth As Integer = Control.MousePosition.X - Location.X
      Dim iRight As Integer = Right

      ' RightToLeftLayout mirrors the grip to the bottom left: the width is then the pointer's
      ' distance from the right edge, which stays put while the left edge follows.
      Dim bMirrored As Boolean = Not RightToLeft = RightToLeft.No AndAlso RightToLeftLayout
      If bMirrored Then newWidth = iRight - Control.MousePosition.X

      Me.Width = newWidth
      ' Left is recomputed from the Width actually applied, so the right edge stays put even if
      ' the width was limited. With Right at 600 and the pointer at 250, the width is 350 and Left
      ' becomes 250.
      If bMirrored Then Left = iRight - Width
   End Sub

   Private Sub PillBoxForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
      ' ResizeEnd is raised before the flag is cleared, so IsResizing still reads True inside its
      ' handlers.
      If m_Down = True Then
         OnResizeEnd(New EventArgs)
         m_Down = False
      End If
   End Sub
#End Region
End Class
