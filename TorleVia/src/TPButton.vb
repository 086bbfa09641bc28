' Draws and drives a rounded, gradient-filled button that implements IButtonControl, so a form can
' use it as its accept or cancel button. Painting runs in two passes. OnPaintBackground copies the
' parent's pixels under the control, fills the rounded gradient face, draws the state border,
' hyperlink underline or menu arrow, and computes contentRect. OnPaint then places the image, text
' and border rings inside that rectangle. Mouse, keyboard and focus overrides move m_ButtonState
' between Normal, Hot, Pressed, Focused and Disabled, and OnStateChange repaints only when that
' value changes. A click goes through PerformClick, which toggles selection, passes DialogResult
' to the form and raises Click, whose handler opens the optional drop-down menu.
#Region "Imports"
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
#End Region

Partial Public Class TPButton
    Inherits System.Windows.Forms.UserControl
    Implements System.Windows.Forms.IButtonControl

    ''' <summary>
    ''' UserPaint with AllPaintingInWmPaint and DoubleBuffer lets the control draw every pixel
    ''' itself, off-screen. Selectable lets it take focus and StandardClick lets a mouse release
    ''' raise OnClick. ResizeRedraw repaints the whole face on resize because the rounded shape
    ''' depends on the size.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.Selectable, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.StandardClick, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub

#Region "Private/Public Members"
    Private m_DefaultImageColor As DefaultImageColor = TorleVia.DefaultImageColor.Black
    ''' <summary>
    ''' The Handles clauses in the Helpers and Event Handlers regions listen to this field's
    ''' BackColorChanged and StyleChanged events. m_tpStyle comes from the same GetInstance call and
    ''' is read only for colours.
    ''' </summary>
    Private WithEvents sharedStyle As TPStyle = TPStyle.GetInstance
    Private m_DialogResult As System.Windows.Forms.DialogResult
    Private m_IsDefault As Boolean
    Private m_CornerRadius As Integer = 8
    Private m_RoundCorners As Corners
    ''' <summary>
    ''' Set by the input, focus and enabled overrides and read by OnPaintBackground to pick the
    ''' gradient colours and decide whether the state border is drawn.
    ''' </summary>
    Private m_ButtonState As CustomButtonState = CustomButtonState.Normal
    Private btnText As String
    Private btnImage As Image
    Private m_ImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private m_TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' True while Space is held. It makes mouse enter, leave and move leave a keyboard-pressed
    ''' state alone until Space is released.
    ''' </summary>
    Private keyPressed As Boolean
    ''' <summary>
    ''' Written at the end of OnPaintBackground and read by DrawImage, DrawText and DrawFocus. It is
    ''' therefore only current once the background pass has run before OnPaint.
    ''' </summary>
    Private contentRect As Rectangle
    Private asToggle As Boolean = False
    Private m_Selected As Boolean = False
    Private m_DropDownContextMenu As ContextMenuStrip
    Private m_tpStyle As TPStyle = TPStyle.GetInstance
    Private m_DrawFocus As Boolean = True
    Private m_AutoAdjustColor As Boolean = True
    Private m_AsHyperlink As Boolean = False
    Private m_bShowBorder As Boolean = True
    Private m_bInvertBorder As Boolean
    Private m_eDisplayMenuArrow As MenuArrow
    Private m_UseStyle As Boolean = True
#End Region

#Region "Properties"

    ''' <summary>
    ''' Read on every paint. False makes OnPaintBackground use the form colour lightened 25 percent
    ''' for the face, and makes DrawBorder's outer ring form-coloured. The setter itself requests no
    ''' repaint.
    ''' </summary>
    <System.ComponentModel.Description("Sync with TPStyle changes"), _
  System.ComponentModel.Category("Appearance")> _
    Public Property UseTPStyle() As Boolean
        Get
            Return m_UseStyle
        End Get
        Set(ByVal value As Boolean)
            m_UseStyle = value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), _
        System.ComponentModel.Description("Draw as hyperlink ")> _
    Public Property AsHyperlink() As Boolean
        Get
            Return m_AsHyperlink
        End Get
        Set(ByVal value As Boolean)
            ' Like the other plain setters in this group, it requests no repaint; the change
            ' appears on the next paint.
            m_AsHyperlink = value
        End Set
    End Property

    <System.ComponentModel.Description("Draw a focus rectangle when active"), _
    System.ComponentModel.Category("Appearance")> _
    Public Property ShowFocus() As Boolean
        Get
            Return m_DrawFocus
        End Get
        Set(ByVal value As Boolean)
            m_DrawFocus = value
        End Set
    End Property

    <System.ComponentModel.Description("Auto Adjust the image color when the parent BackColor changes"), _
       System.ComponentModel.Category("Appearance")> _
    Public Property AutoAdjustImageColor() As Boolean
        Get
            Return m_AutoAdjustColor
        End Get
        Set(ByVal value As Boolean)
            m_AutoAdjustColor = value
        End Set
    End Property

    <System.ComponentModel.Description("The default image color to use. Only works if AutoAdjustImageColor is true."), _
     System.ComponentModel.Category("Appearance")> _
    Public Property DefaultImageColor() As DefaultImageColor
        Get
            Return m_DefaultImageColor
        End Get
        Set(ByVal value As DefaultImageColor)
            m_DefaultImageColor = value
            ' Tints the current image right away only while automatic adjustment is off. With it
            ' on, handleBackColorChanged chooses the tint from the style's new background instead.
            ' Both branches go through the Image setter, which repaints.
            If Not AutoAdjustImageColor Then
                If m_DefaultImageColor = TorleVia.DefaultImageColor.Black Then
                    Image = TPStyle.DarkenImage(Image)
                Else
                    Image = TPStyle.LightenImage(Image)
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Display a border around the button."), _
   System.ComponentModel.Category("Appearance"), _
   System.ComponentModel.DefaultValue(True)> _
    Public Property ShowBorder() As Boolean
        Get
            Return m_bShowBorder
        End Get
        Set(ByVal value As Boolean)
            m_bShowBorder = value
        End Set
    End Property

    <System.ComponentModel.Description("Invert the gradient of the border around the button. Only applies if ShowBorder is set to true."), _
   System.ComponentModel.Category("Appearance"), _
   System.ComponentModel.DefaultValue(False)> _
    Public Property InvertBorderGradient() As Boolean
        Get
            Return m_bInvertBorder
        End Get
        Set(ByVal value As Boolean)
            m_bInvertBorder = value
        End Set
    End Property

    <System.ComponentModel.Description("Displays a menu arrow at the bottom of the button."), _
    System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(0)> _
    Public Property DisplayMenuArrow() As MenuArrow
        Get
            Return m_eDisplayMenuArrow
        End Get
        Set(ByVal value As MenuArrow)
            m_eDisplayMenuArrow = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Behavior"), _
    System.ComponentModel.Description("Use as toggle button")> _
    Public Property Toggleable() As Boolean
        Get
            Return asToggle
        End Get
        Set(ByVal value As Boolean)
            asToggle = value
        End Set
    End Property

    <System.ComponentModel.Description("The text for the button."), _
    System.ComponentModel.Category("Behavior")> _
    Public Property ButtonText() As String
        Get
            Return btnText
        End Get
        Set(ByVal value As String)
            btnText = value
            Me.Refresh()
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            ' Never Nothing: Mono's window creation reads Text and fails on Nothing.
            Return If(btnText, "")
        End Get
        Set(ByVal value As String)
            ' Writes the same btnText field as ButtonText and bypasses the base Text. The two
            ' properties therefore share storage, and the change is shown by Refresh rather than
            ' through OnTextChanged.
            btnText = value
            Me.Refresh()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.DialogResult), "None"), _
    System.ComponentModel.Description("The image for the button."), _
    System.ComponentModel.Category("Behavior")> _
    Public Property Image() As Image
        Get
            Return btnImage
        End Get
        Set(ByVal value As Image)
            btnImage = value
            Me.Refresh()
        End Set
    End Property

    Public Property DropDownContextMenuStrip() As ContextMenuStrip
        Get
            Return m_DropDownContextMenu
        End Get
        Set(ByVal value As ContextMenuStrip)
            m_DropDownContextMenu = value
            Me.Refresh()
        End Set
    End Property

    Public Property DialogResult() As System.Windows.Forms.DialogResult Implements System.Windows.Forms.IButtonControl.DialogResult
        Get
            Return m_DialogResult
        End Get
        Set(ByVal Value As System.Windows.Forms.DialogResult)
            ' Values outside the DialogResult enumeration are dropped silently and the previous
            ' value is kept.
            If [Enum].IsDefined(GetType(System.Windows.Forms.DialogResult), Value) Then
                m_DialogResult = Value
            End If
        End Set
    End Property

    Public Sub NotifyDefault(ByVal value As Boolean) Implements System.Windows.Forms.IButtonControl.NotifyDefault
        ' The form calls this when the button becomes or stops being its default, and so does the
        ' focus handling below. The repaint runs even when the flag did not change.
        If m_IsDefault <> value Then
            m_IsDefault = value
        End If
        Me.Invalidate()
    End Sub

    Public Sub PerformClick() Implements System.Windows.Forms.IButtonControl.PerformClick
        ' Shared path for a Space release, a mouse click and the form's accept/cancel handling.
        ' Selected is toggled before Click is raised, so Click handlers see the new state.
        If Toggleable Then
            Selected = Not Selected
        End If
        ' A DialogResult other than None is handed to the form, which closes a modal dialog.
        Dim parentForm As Form = Me.FindForm()
        If parentForm IsNot Nothing AndAlso m_DialogResult <> System.Windows.Forms.DialogResult.None Then
            parentForm.DialogResult = m_DialogResult
        End If
        ' The overridden OnClick below never calls the base, so Click reaches its handlers only
        ' through this call or through ProcessMnemonic.
        MyBase.OnClick(EventArgs.Empty)
    End Sub

    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal value As Boolean)
            ' OnPaintBackground reads this to keep the state border drawn on a selected toggle
            ' button.
            m_Selected = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ButtonState() As CustomButtonState
        Get
            Return m_ButtonState
        End Get
    End Property

    <System.ComponentModel.DefaultValue(8), _
    System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("Defines the radius of the controls RoundedCorners.")> _
    Public Property CornerRadius() As Integer
        Get
            Return m_CornerRadius
        End Get
        Set(ByVal value As Integer)
            If m_CornerRadius = value Then
                Return
            End If
            m_CornerRadius = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(75, 23)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IsDefault() As Boolean
        Get
            Return m_IsDefault
        End Get
    End Property

    <System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleCenter"), _
    System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("The alignment of the image that will be displayed in the face of the control.")> _
    Public Property ImageAlign() As ContentAlignment
        Get
            Return m_ImageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            ' Unlike DialogResult, an undefined alignment throws here instead of being ignored.
            If Not [Enum].IsDefined(GetType(ContentAlignment), value) Then
                Throw New InvalidEnumArgumentException("value", CInt(value), GetType(ContentAlignment))
            End If
            If m_ImageAlign = value Then
                Return
            End If
            m_ImageAlign = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Gets/sets the corners of the control to round."), _
    System.ComponentModel.Editor(GetType(RoundCornersEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(GetType(Corners), "None"), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property RoundCorners() As Corners
        Get
            Return m_RoundCorners
        End Get
        Set(ByVal value As Corners)
            ' With the default of no corners flagged, RoundRectangle produces square corners even
            ' though CornerRadius is 8.
            If m_RoundCorners = value Then
                Return
            End If
            m_RoundCorners = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("The alignment of the text that will be displayed in the face of the control."), _
    System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property TextAlign() As ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            If Not [Enum].IsDefined(GetType(ContentAlignment), value) Then
                Throw New InvalidEnumArgumentException("value", CInt(value), GetType(ContentAlignment))
            End If
            If m_TextAlign = value Then
                Return
            End If
            m_TextAlign = value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region "Overrides"

    Protected Overrides Sub OnKeyDown(ByVal kevent As KeyEventArgs)
        MyBase.OnKeyDown(kevent)
        ' Enter is left to the form's default-button handling through IButtonControl.
        If kevent.KeyValue = Keys.Space Then
            keyPressed = True
            m_ButtonState = CustomButtonState.Pressed
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal kevent As KeyEventArgs)
        MyBase.OnKeyUp(kevent)
        If kevent.KeyValue = Keys.Space Then
            ' Clicks only if the state is still Pressed when Space comes up. A mouse-up in between
            ' sets Focused and cancels the keyboard click.
            If ButtonState = CustomButtonState.Pressed Then
                PerformClick()
            End If
            keyPressed = False
            m_ButtonState = CustomButtonState.Focused
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As EventArgs)
        MyBase.OnMouseEnter(eventargs)
        ' A held Space keeps the Pressed look while the pointer crosses the control's edge.
        If Not keyPressed Then
            m_ButtonState = CustomButtonState.Hot
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal eventargs As EventArgs)
        MyBase.OnMouseLeave(eventargs)
        If Not keyPressed Then
            ' Gaining focus sets IsDefault through NotifyDefault(True), so a focused button falls
            ' back to the Focused look instead of Normal.
            If IsDefault Then
                m_ButtonState = CustomButtonState.Focused
            Else
                m_ButtonState = CustomButtonState.Normal
            End If
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        If mevent.Button = MouseButtons.Left Then
            ' Focus is taken before Pressed is set because OnGotFocus sets the state to Focused.
            ' In the reverse order the pressed look would be lost.
            Me.Focus()
            m_ButtonState = CustomButtonState.Pressed
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        ' Windows Forms raises Click before MouseUp for a standard click, so OnClick still sees
        ' Pressed. Any button release then ends the press.
        m_ButtonState = CustomButtonState.Focused
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal mevent As MouseEventArgs)
        MyBase.OnMouseMove(mevent)
        Dim hitRect As Rectangle = New Rectangle(Point.Empty, Me.Size)
        ' Pressed is shown only while the left button is held and the pointer is inside the client
        ' area. Dragging out with the button held drops to Hot, and dragging back in restores
        ' Pressed.
        If hitRect.Contains(mevent.X, mevent.Y) AndAlso mevent.Button = MouseButtons.Left Then
            m_ButtonState = CustomButtonState.Pressed
        Else
            ' During a Space press the move is ignored entirely, without a state report.
            If keyPressed Then
                Return
            End If
            m_ButtonState = CustomButtonState.Hot
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        m_ButtonState = CustomButtonState.Focused
        ' Every focus gain marks the button as default, and NotifyDefault repaints. The new state
        ' is not passed through OnStateChange here.
        NotifyDefault(True)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        Dim parentForm As Form = Me.FindForm()
        ' Default status is cleared only when the form itself now holds focus. Moving focus to
        ' another control leaves IsDefault set.
        If parentForm IsNot Nothing AndAlso parentForm.Focused Then
            NotifyDefault(False)
        End If
        m_ButtonState = CustomButtonState.Normal
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        If Me.Enabled Then
            m_ButtonState = CustomButtonState.Normal
        Else
            m_ButtonState = CustomButtonState.Disabled
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' A mouse click reaches PerformClick only from the Pressed state. The base OnClick is not
        ' called here, so Click is raised once, from PerformClick.
        If ButtonState = CustomButtonState.Pressed Then
            Me.Focus()
            PerformClick()
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        ' Handled the same way as OnClick, so a fast second click still acts as a click instead of
        ' being swallowed as a double-click.
        If ButtonState = CustomButtonState.Pressed Then
            Me.Focus()
            PerformClick()
        End If
    End Sub

    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        ' Alt plus the mnemonic character in Text raises Click directly. Unlike PerformClick, this
        ' does not toggle Selected or pass DialogResult to the form.
        If Me.Enabled AndAlso Me.Visible AndAlso Control.IsMnemonic(charCode, Text) Then
            MyBase.OnClick(EventArgs.Empty)
            Return True
        End If
        Return MyBase.ProcessMnemonic(charCode)
    End Function

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        Dim blnDone As Boolean
        Dim gradBlend As Blend
        Dim darkColor10 As Color, darkColor25 As Color
        Dim borderPen As Pen
        Dim startColor As Color
        Dim borderPath As GraphicsPath
        Dim borderRect As Rectangle
        Dim container As GraphicsContainer = pevent.Graphics.BeginContainer()
        Dim lightColor25 As Color, lightColor40 As Color
        Dim gradBrush As LinearGradientBrush
        Dim fillPath As GraphicsPath
        Dim parentArgs As PaintEventArgs
        Dim rect As Rectangle
        Dim endColor As Color
        Dim offset As Object
        Dim textWidth As Integer
        Dim arrowPoints As Point()
        Dim arrowBrush As LinearGradientBrush
        Dim arrowPath As GraphicsPath
        Dim parentBounds As Rectangle = Me.Bounds

        ' Shifts the origin by the control's position and paints the parent's background and
        ' content into this control, clipped to its bounds. The parent then shows through around
        ' the rounded corners and behind a transparent face.
        pevent.Graphics.TranslateTransform(-Me.Left, -Me.Top)
        parentArgs = New PaintEventArgs(pevent.Graphics, parentBounds)
        Me.InvokePaintBackground(Me.Parent, parentArgs)
        Me.InvokePaint(Me.Parent, parentArgs)
        pevent.Graphics.ResetTransform()
        ' EndContainer restores the state saved at BeginContainer, so the face is drawn in the
        ' control's own coordinates again.
        pevent.Graphics.EndContainer(container)

        ' BackColor is reassigned from the style on every background paint, so a value set in the
        ' designer or in code is replaced here.
        If UseTPStyle Then
            Me.BackColor = m_tpStyle.ButtonBackColor
        Else
            Me.BackColor = TPStyle.LightenColor(m_tpStyle.FormBackColor, 25)
        End If

        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        darkColor10 = DarkenColor(Me.BackColor, 10)
        darkColor25 = DarkenColor(Me.BackColor, 25)
        lightColor25 = LightenColor(m_tpStyle.FormBackColor, 25)
        lightColor40 = LightenColor(m_tpStyle.FormBackColor, 40)

        ' Hot runs from the lightened form colour to the darkened face. Pressed starts dark and
        ' ends at the face colour, so the face looks sunk. Every other state runs from the face
        ' colour to dark.
        If ButtonState = CustomButtonState.Hot Then
            startColor = lightColor40
            endColor = darkColor25
        ElseIf ButtonState = CustomButtonState.Pressed Then
            startColor = darkColor25
            endColor = Me.BackColor
        Else
            startColor = Me.BackColor
            endColor = darkColor25
        End If

        rect = Me.ClientRectangle
        fillPath = RoundRectangle(rect, CornerRadius, RoundCorners)
        gradBrush = New LinearGradientBrush(rect, startColor, endColor, LinearGradientMode.Vertical)
        gradBlend = New Blend()
        ' Keeps the top half at the start colour, jumps to the midpoint colour by 60 percent of
        ' the height and reaches the end colour at the bottom. This gives a split glossy look
        ' rather than an even ramp.
        gradBlend.Positions = New Single() {0.0F, 0.5F, 0.6F, 1.0F}
        gradBlend.Factors = New Single() {0.0F, 0.0F, 0.5F, 1.0F}
        gradBrush.Blend = gradBlend
        pevent.Graphics.FillPath(gradBrush, fillPath)
        gradBrush.Dispose()

        ' An opaque parent's back colour chooses the border's start colour. With a translucent
        ' parent, or no parent, the style's form colour is passed to TextColor instead.
        If Me.Parent IsNot Nothing AndAlso Me.Parent.BackColor.A = 255 Then
            startColor = TPStyle.TextColor(Me.Parent.BackColor)
        Else
            startColor = TPStyle.TextColor(sharedStyle.FormBackColor)
        End If

        gradBrush = New LinearGradientBrush(rect, startColor, endColor, LinearGradientMode.Vertical)
        borderPen = New Pen(gradBrush)
        ' A pressed border is 2 px wide and centred on the path. Other states use a 1 px inset
        ' pen.
        If ButtonState = CustomButtonState.Pressed Then
            borderPen.Width = 2
        Else
            borderPen.Width = 1
            borderPen.Alignment = PenAlignment.Inset
        End If
        ' A hyperlink swaps the gradient pen for a solid pen in the text colour derived from the
        ' face.
        If m_AsHyperlink Then
            borderPen.Dispose()
            borderPen = New Pen(TPStyle.TextColor(Me.BackColor))
        End If

        borderRect = New Rectangle(rect.X, rect.Y, rect.Width, rect.Height)
        borderPath = RoundRectangle(borderRect, CornerRadius, RoundCorners)

        If m_AsHyperlink Then
            Dim textSize As SizeF = pevent.Graphics.MeasureString(ButtonText, Me.Font)
            textWidth = CInt(textSize.Width)
            offset = 5
            borderPath.Dispose()
            borderPath = New GraphicsPath()
            borderPath.AddLine(rect.X + offset, rect.Y + rect.Height - 2, rect.X + offset + textWidth, rect.Y + rect.Height - 2)
        End If

        If m_eDisplayMenuArrow <> MenuArrow.None Then
            arrowPath = New GraphicsPath()
            arrowPoints = GetArrowCoords()
            ' The brush spans rows Height - 14 to Height - 4, the same rows GetArrowCoords uses.
            ' The arrow shades from ForeColor at its top to a 5 percent darker tone at its bottom.
            arrowBrush = New LinearGradientBrush(New Point(0, Me.ClientRectangle.Height - 14), New Point(0, Me.ClientRectangle.Height - 4), Me.ForeColor, DarkenColor(Me.ForeColor, 5))
            arrowPath.AddPolygon(arrowPoints)
            pevent.Graphics.FillPath(arrowBrush, arrowPath)
            arrowBrush.Dispose()
            arrowPath.Dispose()
        End If

        ' The state border is drawn only while enabled. A toggle button shows it while Selected,
        ' or when hovered or pressed with ShowFocus on. A plain button shows it when hovered or
        ' pressed with ShowFocus on. Normal and Focused states get no state border.
        If Me.Enabled Then
            If Toggleable Then
                If Selected OrElse (ButtonState = CustomButtonState.Hot AndAlso ShowFocus) Then
                    pevent.Graphics.DrawPath(borderPen, borderPath)
                    borderPen.Dispose()
                    gradBrush.Dispose()
                ElseIf ShowFocus AndAlso ButtonState = CustomButtonState.Pressed Then
                    pevent.Graphics.DrawPath(borderPen, borderPath)
                    borderPen.Dispose()
                    gradBrush.Dispose()
                End If
            ElseIf ShowFocus AndAlso (ButtonState = CustomButtonState.Hot Or ButtonState = CustomButtonState.Pressed) Then
                pevent.Graphics.DrawPath(borderPen, borderPath)
                borderPen.Dispose()
                gradBrush.Dispose()
            End If
        End If
        borderPen.Dispose()
        gradBrush.Dispose()
        borderPath.Dispose()

        ' Shrinks rect by one pixel per side until all four corners lie inside the face path, or
        ' until it collapses. Inflate runs after the test, so contentRect ends one step inside the
        ' first rectangle that fitted.
        Do While Not blnDone AndAlso (rect.Width >= 1 AndAlso rect.Height >= 1)
            blnDone = fillPath.IsVisible(rect.Left, rect.Top) AndAlso fillPath.IsVisible(rect.Right, rect.Top) AndAlso fillPath.IsVisible(rect.Left, rect.Bottom) AndAlso fillPath.IsVisible(rect.Right, rect.Bottom)
            rect.Inflate(-1, -1)
        Loop
        contentRect = rect
        fillPath.Dispose()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Image, then text, then border rings are drawn over the face from OnPaintBackground, so
        ' text lies above the image and the rings lie above both.
        DrawImage(e.Graphics)
        DrawText(e.Graphics)
        DrawBorder(e.Graphics)
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnParentBackColorChanged(ByVal e As EventArgs)
        MyBase.OnParentBackColorChanged(e)
        ' The parent's colour is painted into this control's background, so a change in the parent
        ' must repaint it.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnParentBackgroundImageChanged(ByVal e As EventArgs)
        MyBase.OnParentBackgroundImageChanged(e)
        Me.Invalidate()
    End Sub

#End Region

#Region "Drawing"

    Private Sub DrawImage(ByVal g As Graphics)
        ' With no image nothing is drawn. The image is drawn at its own size, without scaling to
        ' the face.
        If btnImage Is Nothing Then
            Return
        End If
        Dim img As Image = btnImage
        Dim pt As Point
        ' Centred axes use the whole control size and edge axes use contentRect. For example, a 16
        ' px image on a 75 px wide control centres at x = (75 - 16) \ 2 = 29, while a Left
        ' alignment places it at contentRect.Left.
        Select Case ImageAlign
            Case ContentAlignment.TopLeft
                pt.X = contentRect.Left
                pt.Y = contentRect.Top
            Case ContentAlignment.TopCenter
                pt.X = (Me.Width - img.Width) \ 2
                pt.Y = contentRect.Top
            Case ContentAlignment.TopRight
                pt.X = contentRect.Right - img.Width
                pt.Y = contentRect.Top
            Case ContentAlignment.MiddleLeft
                pt.X = contentRect.Left
                pt.Y = (Me.Height - img.Height) \ 2
            Case ContentAlignment.MiddleCenter
                pt.X = (Me.Width - img.Width) \ 2
                pt.Y = (Me.Height - img.Height) \ 2
            Case ContentAlignment.MiddleRight
                pt.X = contentRect.Right - img.Width
                pt.Y = (Me.Height - img.Height) \ 2
            Case ContentAlignment.BottomLeft
                pt.X = contentRect.Left
                pt.Y = contentRect.Bottom - img.Height
            Case ContentAlignment.BottomCenter
                pt.X = (Me.Width - img.Width) \ 2
                pt.Y = contentRect.Bottom - img.Height
            Case ContentAlignment.BottomRight
                pt.X = contentRect.Right - img.Width
                pt.Y = contentRect.Bottom - img.Height
        End Select
        If Me.Enabled Then
            g.DrawImage(btnImage, New Rectangle(pt.X, pt.Y, img.Width, btnImage.Height))
        Else
            ControlPaint.DrawImageDisabled(g, img, pt.X, pt.Y, Me.BackColor)
        End If
    End Sub

    Private Sub DrawText(ByVal g As Graphics)
        Dim layoutRect As RectangleF
        Dim fmt As StringFormat
        Dim textBrush As SolidBrush
        ' The text colour follows the shared style's form colour, not this button's BackColor.
        Dim brushColor As Color = TPStyle.TextColor(sharedStyle.FormBackColor)
        textBrush = New SolidBrush(brushColor)
        layoutRect = contentRect
        If Not Me.Enabled Then
            textBrush.Color = SystemColors.GrayText
        End If
        fmt = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        ' Ampersand mnemonics are underlined only when Windows keyboard cues are showing.
        ' Otherwise the ampersand is dropped without an underline.
        If Me.ShowKeyboardCues Then
            fmt.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        Else
            fmt.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Hide
        End If
        ' Maps each ContentAlignment to a horizontal Alignment and a vertical LineAlignment within
        ' contentRect. For example, BottomRight gives Far and Far.
        Select Case TextAlign
            Case ContentAlignment.TopLeft
                fmt.Alignment = StringAlignment.Near
                fmt.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopCenter
                fmt.Alignment = StringAlignment.Center
                fmt.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                fmt.Alignment = StringAlignment.Far
                fmt.LineAlignment = StringAlignment.Near
            Case ContentAlignment.MiddleLeft
                fmt.Alignment = StringAlignment.Near
                fmt.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleCenter
                fmt.Alignment = StringAlignment.Center
                fmt.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleRight
                fmt.Alignment = StringAlignment.Far
                fmt.LineAlignment = StringAlignment.Center
            Case ContentAlignment.BottomLeft
                fmt.Alignment = StringAlignment.Near
                fmt.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomCenter
                fmt.Alignment = StringAlignment.Center
                fmt.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomRight
                fmt.Alignment = StringAlignment.Far
                fmt.LineAlignment = StringAlignment.Far
        End Select
        fmt.FormatFlags = StringFormatFlags.LineLimit
        ' Enabled text draws ButtonText. Disabled text draws Text, which turns Nothing into an
        ' empty string.
        If Me.Enabled Then
            g.DrawString(ButtonText, Me.Font, textBrush, layoutRect, fmt)
        Else
            ControlPaint.DrawStringDisabled(g, Text, Me.Font, Me.BackColor, layoutRect, fmt)
        End If
        textBrush.Dispose()
        fmt.Dispose()
    End Sub

    Private Sub DrawBorder(ByVal g As Graphics)
        ' Draws two rings. The outer 1 px ring shades from a lighter to a darker variant of the
        ' text colour, and InvertBorderGradient reverses it. The inner highlight ring sits one
        ' pixel in, in BackColor lightened by 65 percent.
        If ShowBorder Then
            Dim bottomColor As Color
            Dim borderPen As Pen
            Dim innerPath As GraphicsPath
            Dim innerRect As Rectangle
            Dim gradBrush As LinearGradientBrush
            Dim outerPath As GraphicsPath
            Dim clientRect As Rectangle
            Dim topColor As Color
            If Not InvertBorderGradient Then
                topColor = TPStyle.LightenColor(TPStyle.TextColor(Me.BackColor), 65)
                bottomColor = TPStyle.DarkenColor(TPStyle.TextColor(Me.BackColor), 65)
            Else
                topColor = TPStyle.DarkenColor(TPStyle.TextColor(Me.BackColor), 65)
                bottomColor = TPStyle.LightenColor(TPStyle.TextColor(Me.BackColor), 65)
            End If
            ' Without the style, the outer ring uses the form colour at both ends, so it blends
            ' into the form instead of outlining the button.
            If Not UseTPStyle Then
                topColor = sharedStyle.FormBackColor
                bottomColor = sharedStyle.FormBackColor
            End If
            clientRect = Me.ClientRectangle
            outerPath = RoundRectangle(clientRect, CornerRadius, RoundCorners)
            innerRect = New Rectangle(clientRect.X, clientRect.Y, clientRect.Width, clientRect.Height)
            innerPath = RoundRectangle(innerRect, CornerRadius, RoundCorners)
            gradBrush = New LinearGradientBrush(clientRect, topColor, bottomColor, LinearGradientMode.Vertical)
            borderPen = New Pen(gradBrush)
            borderPen.Width = 1
            borderPen.Alignment = PenAlignment.Inset
            g.DrawPath(borderPen, innerPath)
            gradBrush.Dispose()
            borderPen.Dispose()
            outerPath.Dispose()
            innerPath.Dispose()
            ' Shrinking by one pixel puts the highlight just inside the outer ring. The brush has
            ' the same colour at both ends, so the line is solid.
            innerRect.Inflate(-1, -1)
            innerPath = RoundRectangle(innerRect, CornerRadius, RoundCorners)
            topColor = TPStyle.LightenColor(Me.BackColor, 65)
            gradBrush = New LinearGradientBrush(clientRect, topColor, topColor, LinearGradientMode.Vertical)
            borderPen = New Pen(gradBrush)
            borderPen.Width = 1
            borderPen.Alignment = PenAlignment.Inset
            g.DrawPath(borderPen, innerPath)
            gradBrush.Dispose()
            borderPen.Dispose()
            innerPath.Dispose()
        End If
    End Sub

    Private Sub DrawFocus(ByVal g As Graphics)
        Dim focusRect As Rectangle = contentRect
        focusRect.Inflate(1, 1)
        ' Draws the dotted focus rectangle one pixel outside contentRect, and only when the
        ' control has focus, Windows focus cues are on and TabStop is set.
        If Me.Focused AndAlso Me.ShowFocusCues AndAlso Me.TabStop Then
            ControlPaint.DrawFocusRectangle(g, focusRect, Me.ForeColor, Me.BackColor)
        End If
    End Sub

#End Region

#Region "Helpers"

    Private Sub handleBackColorChanged(ByVal newColor As Color) Handles sharedStyle.BackColorChanged
        ' Runs when the shared style reports a new back colour. A dark colour switches to a white
        ' ForeColor and a lightened image; a light colour switches to black and a darkened image.
        ' The Image setter and the final Refresh both repaint.
        If Not AutoAdjustImageColor Then
            Return
        End If
        If TPStyle.IsDarkBackground(newColor) Then
            Me.ForeColor = Color.White
            Image = TPStyle.LightenImage(Image)
        Else
            Me.ForeColor = Color.Black
            Image = TPStyle.DarkenImage(Image)
        End If
        Me.Refresh()
    End Sub

    Protected Function GetTextColor(ByVal NewColor As Color) As Color
        ' Compares the packed signed ARGB value. Any colour with alpha of 128 or more has its sign
        ' bit set and is negative, and exactly zero (transparent black) also counts as dark.
        ' IsDarkBackground below applies the same test and returns a flag instead of white or
        ' black.
        If NewColor.ToArgb() < -8000000 OrElse NewColor.ToArgb() = 0 Then
            Return Color.White
        End If
        Return Color.Black
    End Function

    Protected Function IsDarkBackground(ByVal NewColor As Color) As Boolean
        If NewColor.ToArgb() < -8000000 OrElse NewColor.ToArgb() = 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The menu arrow: a triangle pointing left or right, 5 px wide and 10 px high, 5 px in from the
    ''' right edge, over the rows its gradient brush spans (14 to 4 px above the bottom).
    ''' </summary>
    Private Function GetArrowCoords() As Point()
        ' On a default 75 x 23 button, xNear = 65, xFar = 70 and yTop = 9, so the right-pointing
        ' triangle is (65, 9), (65, 19), (70, 14). Any value other than Left gets the
        ' right-pointing shape.
        Dim xNear As Integer = Me.ClientRectangle.Width - 10
        Dim xFar As Integer = xNear + 5
        Dim yTop As Integer = Me.ClientRectangle.Height - 14
        If m_eDisplayMenuArrow = MenuArrow.Left Then
            Return New Point() {New Point(xFar, yTop), New Point(xFar, yTop + 10), New Point(xNear, yTop + 5)}
        End If
        Return New Point() {New Point(xNear, yTop), New Point(xNear, yTop + 10), New Point(xFar, yTop + 5)}
    End Function

    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal cornerFlags As Corners) As GraphicsPath
        ' Works on a rectangle one pixel smaller so the right and bottom edges fall inside the
        ' client area. The radius is the arc's bounding-box size and is clamped to the shrunk
        ' width and height, so radius 30 on 75 x 23 becomes 22.
        r.Width = r.Width - 1
        r.Height = r.Height - 1
        If radius > r.Width Then
            radius = r.Width
        End If
        If radius > r.Height Then
            radius = r.Height
        End If
        Dim path As GraphicsPath = New GraphicsPath()
        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            ' Each corner is either a quarter arc or a zero-length line at the corner point. The
            ' path joins consecutive segments, so unflagged corners come out square. A radius of
            ' zero or less gives a plain rectangle.
            If (cornerFlags And Corners.TopLeft) = Corners.TopLeft Then
                path.AddArc(r.Left, r.Top, radius, radius, 180.0F, 90.0F)
            Else
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            End If
            If (cornerFlags And Corners.TopRight) = Corners.TopRight Then
                path.AddArc(r.Right - radius, r.Top, radius, radius, 270.0F, 90.0F)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            End If
            If (cornerFlags And Corners.BottomRight) = Corners.BottomRight Then
                path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0.0F, 90.0F)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            End If
            If (cornerFlags And Corners.BottomLeft) = Corners.BottomLeft Then
                path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90.0F, 90.0F)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If
            path.CloseFigure()
        End If
        Return path
    End Function

    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Rejects percentages outside 0 to 100. Each channel loses that share of itself, rounded
        ' by CInt, and alpha is kept. For example, R = 200 at 25 gives 200 - 50 = 150, and results
        ' stay within 0 to 255.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If
        Dim alpha As Integer = colorIn.A
        Dim blue, green As Integer
        Dim red As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
        green = colorIn.G - CInt(colorIn.G / 100 * percent)
        blue = colorIn.B - CInt(colorIn.B / 100 * percent)
        Return Color.FromArgb(alpha, red, green, blue)
    End Function

    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Each channel moves that share of the way toward 255, and alpha is kept. For example, R =
        ' 100 at 25 gives 100 + CInt(38.75) = 139.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If
        Dim alpha As Integer = colorIn.A
        Dim blue, green As Integer
        Dim red As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        green = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        blue = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)
        Return Color.FromArgb(alpha, red, green, blue)
    End Function

    Private Sub OnStateChange(ByVal e As EventArgs)
        ' The Static local persists between calls for this instance and starts at the enum's
        ' default value. The control repaints only when the state differs from the last one seen
        ' here, so repeated mouse moves in one state cause no invalidation.
        Static lastState As CustomButtonState
        If ButtonState = lastState Then
            Return
        End If
        lastState = ButtonState
        Me.Invalidate()
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub TPButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        ' Runs on each Click raised through PerformClick or a mnemonic. The menu opens under the
        ' button's bottom-left corner, at (0, Height) in the button's coordinates.
        If DropDownContextMenuStrip IsNot Nothing Then
            DropDownContextMenuStrip.Show(Me, 0, Me.Height)
        End If
    End Sub

    Private Sub TPButton_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The button is handed to the shared style's UpdateFont on load and again on every
        ' StyleChanged event.
        sharedStyle.UpdateFont(Me)
    End Sub

    Private Sub tpStyle_StyleChanged() Handles sharedStyle.StyleChanged
        sharedStyle.UpdateFont(Me)
    End Sub

#End Region

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' Assigning Nothing to the WithEvents field detaches the Handles-clause handlers from the
        ' shared style, so later style events no longer reach this disposed button.
        sharedStyle = Nothing
    End Sub

End Class
