' A custom-painted button that implements IButtonControl and draws everything itself: the parent
' behind it, a rounded gradient face, an image, text, a border and a focus mark. Mouse, keyboard,
' focus and enabled overrides move m_ButtonState between Normal, Hot, Pressed, Focused and
' Disabled, and OnStateChange repaints only when that state differs from m_PrevState. Painting
' runs in two passes that share fields. OnPaintBackground computes contentRect, DrawImage reads it
' and sets textRect, and DrawText writes into textRect. Colours and corner style come from the
' TTStyle instance while UseTPStyle is true. Every accepted click goes through PerformClick, which
' toggles Selected, passes DialogResult to the form and raises Click, and the Click handler opens
' the drop-down menu.
<System.ComponentModel.DefaultEvent("Click")> _
Partial Public Class TTButton
    Inherits System.Windows.Forms.UserControl
    Implements System.Windows.Forms.IButtonControl

    ' Fields
    Private m_DefaultImageColor As Common.DefaultImageColor = Common.DefaultImageColor.Black
    ''' <summary>
    ''' Set on each mouse-down to the innermost active control of the parent form, before the click
    ''' can move focus. Exposed read-only through PreviousControl.
    ''' </summary>
    Private m_PreviousControl As Control = Nothing
    ''' <summary>
    ''' Declared WithEvents so that handleBackColorChanged and tpStyle_StyleChanged receive its
    ''' events. handleDisposed sets it to Nothing, which detaches those handlers.
    ''' </summary>
    Private WithEvents tpStyle As TTStyle = TTStyle.GetInstance()
    ''' <summary>
    ''' Passed to RoundRectangle, which uses it as the width and height of each corner arc's
    ''' bounding square. The default of 7 gives a curve about 3.5 pixels in radius.
    ''' </summary>
    Private m_CornerRadius As Integer = 7
    Private m_DialogResult As System.Windows.Forms.DialogResult
    Private m_IsDefault As Boolean
    Private m_RoundCorners As Common.Corners = Common.Corners.All
    ''' <summary>
    ''' Written only by the input, focus and enabled overrides. The painting methods read it to
    ''' choose gradients, border colour and focus drawing.
    ''' </summary>
    Private m_ButtonState As Common.CustomButtonState = Common.CustomButtonState.Normal
    Private btnText As String
    Private btnImage As System.Drawing.Image
    Private m_ImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private m_TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' True from a Space key-down until the Space key-up. While it is set, mouse enter, leave and
    ''' move leave the Pressed state in place.
    ''' </summary>
    Private keyPressed As Boolean
    ''' <summary>
    ''' Computed at the end of OnPaintBackground as the client rectangle shrunk until it clears the
    ''' rounded corners. DrawImage reads it during OnPaint, so the background pass must run first in
    ''' the same paint cycle.
    ''' </summary>
    Private contentRect As Rectangle
    ''' <summary>
    ''' Rebuilt by DrawImage on every paint and then consumed by DrawText.
    ''' </summary>
    Private textRect As Rectangle
    Private asToggle As Boolean = False
    Private m_Selected As Boolean = False
    Private m_DropDownContextMenu As ContextMenuStrip
    'shared with button
    Private m_tpStyle As TTStyle = TTStyle.GetInstance()
    Private m_DrawFocus As Boolean = True
    Private m_DrawBGColor As Boolean = False
    Private m_AutoAdjustColor As Boolean = True
    Private m_AsHyperlink As Boolean = False
    Private m_bShowBorder As Boolean = True
    Private m_bInvertBorder As Boolean
    ''' <summary>
    ''' Semi-transparent black with alpha 125. DrawBorder uses it for the outer line unless the
    ''' highlight colour takes over.
    ''' </summary>
    Private m_BorderColor As System.Drawing.Color = Color.FromArgb(125, 0, 0, 0)
    ''' <summary>
    ''' When it is not None, the control is not selectable, the arrow image is drawn in the
    ''' background pass, and OnMouseDown skips the base call.
    ''' </summary>
    Private m_eDisplayMenuArrow As Common.MenuArrow
    Private m_UseStyle As Boolean = True
    Private m_UseDarkStyle As Boolean = False
    ''' <summary>
    ''' Base colour for the hot and pressed gradients, the highlighted border and the focus pen. The
    ''' drawing code lightens or darkens it by fixed percentages.
    ''' </summary>
    Private m_HighlightColor As System.Drawing.Color = Color.FromArgb(157, 214, 244)
    Private m_Highlight As Boolean = True
    Private m_AntiAlias As Boolean = False
    ''' <summary>
    ''' Created on the first assignment to ToolTip. The getter returns an empty string until then.
    ''' </summary>
    Private m_ToolTip As ToolTip = Nothing

    ' Methods
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' This font matches the DefaultValue attribute on the Font override, so the designer
        ' serializes Font only after it has been changed.
        MyBase.Font = New Font("Tahoma", 9, FontStyle.Bold)
        ' UserPaint together with AllPaintingInWmPaint routes both background and foreground
        ' through the overrides below, inside one WM_PAINT. SupportsTransparentBackColor lets
        ' BackColor carry an alpha below 255.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.StandardClick Or ControlStyles.SupportsTransparentBackColor, True)

        ' This reads the field while the control is still being built. Setting DisplayMenuArrow
        ' later updates Selectable as well.
        If Me.DisplayMenuArrow <> Common.MenuArrow.None Then
            ' A non-selectable control cannot take focus by clicking or tabbing, so OnGotFocus
            ' never runs for a menu-arrow button.
            Me.SetStyle(ControlStyles.Selectable, False)
        Else
            Me.SetStyle(ControlStyles.Selectable, True)
        End If


    End Sub

    Private Sub TTButton_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hands the control to the shared style once it has loaded. StyleChanged repeats the same
        ' call later.
        Me.tpStyle.UpdateFont(Me)
    End Sub

    ''' <summary>
    ''' When true, OnPaintBackground replaces BackColor with the style's button colour on every
    ''' paint, DrawText derives the text colour from BackColor, DrawBorder uses the highlight colour
    ''' on hover and press, and RoundRectangle honours the style's RoundedButtons setting.
    ''' </summary>
    <System.ComponentModel.Description("Sync with TPStyle changes"), _
    System.ComponentModel.Category("Appearance")> _
    Public Property UseTPStyle() As Boolean
        Get
            Return Me.m_UseStyle
        End Get
        Set(ByVal Value As Boolean)
            Me.m_UseStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by DrawFocus, which then draws a line under the text instead of the rounded focus
    ''' rectangle.
    ''' </summary>
    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Description("Draw as hyperlink ")> _
    Public Property AsHyperlink() As Boolean
        Get
            Return Me.m_AsHyperlink
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AsHyperlink = Value
        End Set
    End Property

    ''' <summary>
    ''' Checked by DrawFocus before anything else is decided. When false, no focus mark or underline
    ''' is drawn.
    ''' </summary>
    <System.ComponentModel.Description("Draw a focus rectangle when active"), System.ComponentModel.Category("Appearance")> _
    Public Property ShowFocus() As Boolean
        Get
            Return Me.m_DrawFocus
        End Get
        Set(ByVal Value As Boolean)
            Me.m_DrawFocus = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect only in the Hot state, where the face is filled with BackColor lightened by 30%
    ''' instead of the highlight gradient.
    ''' </summary>
    <System.ComponentModel.Description("Draw bg color"), System.ComponentModel.Category("Appearance")> _
    Public Property DrawBGColor() As Boolean
        Get
            Return Me.m_DrawBGColor
        End Get
        Set(ByVal Value As Boolean)
            Me.m_DrawBGColor = Value
        End Set
    End Property

    ''' <summary>
    ''' When true, handleBackColorChanged sets ForeColor to white or black and lightens or darkens
    ''' Image whenever the style reports a new back colour.
    ''' </summary>
    <System.ComponentModel.Description("Auto Adjust the image color when the parent BackColor changes"), _
    System.ComponentModel.Category("Appearance")> _
    Public Property AutoAdjustImageColor() As Boolean
        Get
            Return Me.m_AutoAdjustColor
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AutoAdjustColor = Value
        End Set
    End Property

    <System.ComponentModel.Description("The default image color to use. Only works if AutoAdjustImageColor is true."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property DefaultImageColor() As Common.DefaultImageColor
        Get
            Return Me.m_DefaultImageColor
        End Get
        Set(ByVal Value As Common.DefaultImageColor)
            ' The setter recolours the current Image at once only when AutoAdjustImageColor is
            ' False. Black darkens the image and any other value lightens it. Assigning Image
            ' triggers a Refresh.
            Me.m_DefaultImageColor = Value
            If Not Me.AutoAdjustImageColor Then
                If Me.m_DefaultImageColor = Common.DefaultImageColor.Black Then
                    Me.Image = TTStyle.DarkenImage(Me.Image)
                Else
                    Me.Image = TTStyle.LightenImage(Me.Image)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Checked by DrawBorder, which draws neither the outer line nor the inner highlight when this
    ''' is false.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Display a border around the button."), System.ComponentModel.Category("Appearance")> _
    Public Property ShowBorder() As Boolean
        Get
            Return Me.m_bShowBorder
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bShowBorder = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Invert the gradient of the border around the button. Only applies if ShowBorder is set to true."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property InvertBorderGradient() As Boolean
        Get
            Return Me.m_bInvertBorder
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bInvertBorder = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored without triggering a repaint, so a new colour appears on the next paint.
    ''' </summary>
    Public Property BorderColor() As System.Drawing.Color
        Get
            Return Me.m_BorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_BorderColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Description("Displays a menu arrow at the bottom of the button."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property DisplayMenuArrow() As Common.MenuArrow
        Get
            Return Me.m_eDisplayMenuArrow
        End Get
        Set(ByVal Value As Common.MenuArrow)
            Me.m_eDisplayMenuArrow = Value
            ' The control is selectable exactly when no menu arrow is shown, which keeps it in
            ' step with the constructor's choice.
            Me.SetStyle(ControlStyles.Selectable, Value = Common.MenuArrow.None)
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When true, PerformClick flips Selected. A selected toggle is drawn with the pressed
    ''' gradient, the highlighted border and the focus mark.
    ''' </summary>
    <System.ComponentModel.Category("Behavior"), System.ComponentModel.Description("Use as toggle button")> _
    Public Property Toggleable() As Boolean
        Get
            Return Me.asToggle
        End Get
        Set(ByVal Value As Boolean)
            Me.asToggle = Value
        End Set
    End Property

    <System.ComponentModel.Description("The text for the button."), System.ComponentModel.Category("Behavior")> _
    Public Property ButtonText() As String
        Get
            Return Me.btnText
        End Get
        Set(ByVal Value As String)
            Me.btnText = Value
            ' Refresh repaints synchronously. Text and ButtonText share btnText, so setting either
            ' one changes what DrawText and ProcessMnemonic see.
            Me.Refresh()
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            ' Never Nothing (ButtonText = Nothing is common): Mono's window creation reads Text and fails on Nothing.
            Return If(Me.btnText, "")
        End Get
        Set(ByVal value As String)
            Me.btnText = value
            Me.Refresh()
        End Set
    End Property

    <System.ComponentModel.Description("The image for the button."), System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.DialogResult), "None"), System.ComponentModel.Category("Behavior")> _
    Public Property Image() As System.Drawing.Image
        Get
            Return Me.btnImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' Nothing is accepted. DrawImage then leaves the whole content area to the text.
            Me.btnImage = Value
            Me.Refresh()
        End Set
    End Property

    Public Property DropDownContextMenuStrip() As ContextMenuStrip
        Get
            Return Me.m_DropDownContextMenu
        End Get
        Set(ByVal Value As ContextMenuStrip)
            ' TTButton_Click shows this menu below the button after every Click.
            Me.m_DropDownContextMenu = Value
            Me.Refresh()
        End Set
    End Property


    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Font), "Tahoma, 9pt, style=Bold")> Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            ' Passed straight to the base control. DrawText and DrawFocus read the result through
            ' Me.Font.
            MyBase.Font = value
        End Set
    End Property


    Public Property UseDarkStyle() As Boolean
        Get
            Return Me.m_UseDarkStyle
        End Get
        Set(ByVal Value As Boolean)
            ' Takes effect only while UseTPStyle is true, where it darkens the style's button
            ' colour by 5%.
            Me.m_UseDarkStyle = Value
        End Set
    End Property

    Public Property HighlightColor() As System.Drawing.Color
        Get
            Return Me.m_HighlightColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_HighlightColor = Value
        End Set
    End Property

    ''' <summary>
    ''' When false, Hot and Pressed no longer change the face gradient or border colour. A selected
    ''' toggle still gets the pressed look.
    ''' </summary>
    Public Property Highlight() As Boolean
        Get
            Return Me.m_Highlight
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Highlight = Value
        End Set
    End Property


    ''' <summary>
    ''' Applies only to OnPaint's foreground drawing. OnPaintBackground always sets anti-aliasing
    ''' for its own fill.
    ''' </summary>
    Public Property AntiAlias() As Boolean
        Get
            Return Me.m_AntiAlias
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AntiAlias = Value
        End Set
    End Property

    Public Property DialogResult() As System.Windows.Forms.DialogResult Implements System.Windows.Forms.IButtonControl.DialogResult
        Get
            Return Me.m_DialogResult
        End Get
        Set(ByVal Value As System.Windows.Forms.DialogResult)
            ' A value outside the DialogResult enum is ignored and the previous value stays in
            ' place.
            If [Enum].IsDefined(GetType(System.Windows.Forms.DialogResult), CObj(Value)) Then
                Me.m_DialogResult = Value
            End If
        End Set
    End Property

    Public Sub NotifyDefault(ByVal value As Boolean) Implements System.Windows.Forms.IButtonControl.NotifyDefault
        If Me.m_IsDefault <> value Then
            Me.m_IsDefault = value
        End If
        ' Invalidates even when the value is unchanged. OnMouseLeave reads IsDefault to choose
        ' between Focused and Normal.
        Me.Invalidate()
    End Sub

    Public Sub PerformClick() Implements System.Windows.Forms.IButtonControl.PerformClick
        ' Flipped before Click is raised, so Click handlers already see the new Selected value.
        If Me.Toggleable Then
            Me.Selected = Not Me.Selected
        End If
        ' A DialogResult other than None is handed to the form, which closes a modal dialog.
        Dim parentForm As Form = Me.FindForm()
        If parentForm IsNot Nothing AndAlso Me.m_DialogResult <> System.Windows.Forms.DialogResult.None Then
            parentForm.DialogResult = Me.m_DialogResult
        End If
        ' Calls the base OnClick rather than this class's override. That raises Click without the
        ' Pressed check, and it avoids looping back into PerformClick.
        MyBase.OnClick(EventArgs.Empty)
    End Sub

    Public ReadOnly Property PreviousControl() As Control
        Get
            ' Nothing until the first mouse-down. After that it holds the control found by
            ' OnMouseDown's walk.
            Return Me.m_PreviousControl
        End Get
    End Property

    Public Property Selected() As Boolean
        Get
            Return Me.m_Selected
        End Get
        Set(ByVal value As Boolean)
            ' Repaints unconditionally. Both the face gradient and DrawFocus read this value when
            ' Toggleable is set.
            Me.m_Selected = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Description("Set opacity of bg color")> _
    Public Property ButtonAlpha() As Integer
        Get
            ' Reads the alpha channel of BackColor, in the range 0 to 255.
            Return Me.BackColor.A
        End Get
        Set(ByVal value As Integer)
            'do nothing
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ButtonState() As Common.CustomButtonState
        Get
            Return Me.m_ButtonState
        End Get
    End Property

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Description("Defines the radius of the controls RoundedCorners."), System.ComponentModel.DefaultValue(7)> _
    Public Property CornerRadius() As Integer
        Get
            Return Me.m_CornerRadius
        End Get
        Set(ByVal Value As Integer)
            ' Repaints only when the value actually changes. RoundRectangle later clamps oversized
            ' values to the control's size.
            If Me.m_CornerRadius <> Value Then
                Me.m_CornerRadius = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            ' 75 by 23 pixels, the size a new instance gets when dropped on a form.
            Return New Size(75, 23)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IsDefault() As Boolean
        Get
            Return Me.m_IsDefault
        End Get
    End Property


    <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleCenter"), System.ComponentModel.Description("The alignment of the image that will be displayed in the face of the control.")> _
    Public Property ImageAlign() As ContentAlignment
        Get
            Return Me.m_ImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            If Not [Enum].IsDefined(GetType(ContentAlignment), CObj(Value)) Then
                ' ContentAlignment members are single bit values, so a combined value such as
                ' TopLeft Or TopCenter fails IsDefined and throws.
                Throw New System.ComponentModel.InvalidEnumArgumentException("value", CInt(Value), GetType(ContentAlignment))
            End If
            If Me.m_ImageAlign <> Value Then
                Me.m_ImageAlign = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Common.Corners), "All"), System.ComponentModel.Category("Appearance"), System.ComponentModel.Editor(GetType(TTButtonRoundCornersEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.Description("Gets/sets the corners of the control to round."), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property RoundCorners() As Common.Corners
        Get
            ' Bit flags tested one corner at a time in RoundRectangle. All of them are forced on
            ' when UseTPStyle and the style's RoundedButtons are both set.
            Return Me.m_RoundCorners
        End Get
        Set(ByVal value As Common.Corners)
            If Me.m_RoundCorners <> value Then
                Me.m_RoundCorners = value
                Me.Invalidate()
            End If
        End Set
    End Property


    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Description("The alignment of the text that will be displayed in the face of the control."), System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
        Public Property TextAlign() As ContentAlignment
        Get
            Return Me.m_TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            If Not [Enum].IsDefined(GetType(ContentAlignment), CObj(Value)) Then
                ' This uses the same validation as ImageAlign, so only the nine single alignments
                ' are accepted.
                Throw New System.ComponentModel.InvalidEnumArgumentException("value", CInt(Value), GetType(ContentAlignment))
            End If
            If Me.m_TextAlign <> Value Then
                Me.m_TextAlign = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Description("The tooltip that will be displayed when the control is rolled over."), System.ComponentModel.DefaultValue("")> _
    Public Property ToolTip() As String
        Get
            If Not IsNothing(m_ToolTip) Then
                Return m_ToolTip.GetToolTip(Me)
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            If IsNothing(m_ToolTip) Then
                ' The ToolTip component is created lazily, so a button that never sets a tooltip
                ' carries none.
                m_ToolTip = New ToolTip()
            End If
            m_ToolTip.SetToolTip(Me, Value)
        End Set
    End Property


    Protected Overrides Sub OnKeyDown(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(kevent)
        ' Other keys still call OnStateChange, which repaints only if the state changed.
        If kevent.KeyValue = Keys.Space Then
            ' Setting keyPressed keeps the Pressed look while the mouse moves over or off the
            ' button, until the key is released.
            Me.keyPressed = True
            Me.m_ButtonState = Common.CustomButtonState.Pressed
        End If
        OnStateChange(EventArgs.Empty)

    End Sub


    Protected Overrides Sub OnKeyUp(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(kevent)
        If kevent.KeyValue = Keys.Space Then
            ' Clicks only if the state is still Pressed on release. Focus loss or disabling in
            ' between resets the state and suppresses the click.
            If Me.ButtonState = Common.CustomButtonState.Pressed Then
                PerformClick()
            End If
            Me.keyPressed = False

            ' After a keyboard press the button must hold focus, so it returns to Focused rather
            ' than Normal.
            Me.m_ButtonState = Common.CustomButtonState.Focused
        End If
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseEnter(eventargs)
        If Not Me.keyPressed Then
            ' A hover is not shown while Space is held, so the keyboard press stays visible.
            Me.m_ButtonState = Common.CustomButtonState.Hot
        End If

        OnStateChange(EventArgs.Empty)
    End Sub


    Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseLeave(eventargs)
        If Not Me.keyPressed Then
            ' A default button keeps its Focused look after the pointer leaves. Any other button
            ' drops back to Normal.
            If Me.IsDefault Then
                Me.m_ButtonState = Common.CustomButtonState.Focused
            Else
                Me.m_ButtonState = Common.CustomButtonState.Normal
            End If
        End If
        OnStateChange(EventArgs.Empty)
    End Sub


    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        ' Reads ParentForm outside the Try, so this step assumes the button sits on a form.
        Me.m_PreviousControl = Me.ParentForm.ActiveControl
        Try

            ' Assigning a Control to a ContainerControl variable converts implicitly and throws
            ' when the control is not a container. The empty Catch ends the walk there. Example:
            ' form, then a UserControl, then a TextBox. The loop stores the TextBox, the cast
            ' fails, and m_PreviousControl stays the TextBox. If a container has no active
            ' control, the result is Nothing.
            Dim cc As ContainerControl = Me.m_PreviousControl

            While (Not (cc Is Nothing))
                Me.m_PreviousControl = cc.ActiveControl
                cc = Me.m_PreviousControl
            End While
        Catch
        End Try

        ' With a menu arrow, the base call is skipped, so MouseDown handlers are not raised.
        If Me.DisplayMenuArrow = Common.MenuArrow.None Then
            MyBase.OnMouseDown(mevent)
        End If
        ' Only the left button shows the pressed look. Other buttons leave the state as it was
        ' before repainting.
        If mevent.Button = MouseButtons.Left Then
            Me.m_ButtonState = Common.CustomButtonState.Pressed
        End If
        OnStateChange(EventArgs.Empty)


    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        ' Runs after WinForms has already dispatched OnClick for this mouse-up, so OnClick still
        ' sees Pressed. The state then becomes Focused wherever the pointer is and whichever
        ' button was released.
        Me.m_ButtonState = Common.CustomButtonState.Focused
        OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(mevent)
        ' The hit area is the whole client rectangle, not the rounded shape, so the corners
        ' outside the curve still count as inside.
        Dim hitRect As Rectangle = New Rectangle(Point.Empty, Me.Size)
        With hitRect
            ' Dragging out with the left button held switches the state to Hot. If the button is
            ' released there, OnClick finds Hot instead of Pressed and no click is performed.
            If (.Contains(mevent.X, mevent.Y) AndAlso (mevent.Button = MouseButtons.Left)) Then
                Me.m_ButtonState = Common.CustomButtonState.Pressed
            ElseIf Not Me.keyPressed Then
                Me.m_ButtonState = Common.CustomButtonState.Hot
            Else
                ' A keyboard press keeps Pressed, and the early return skips the repaint check.
                Return
            End If
        End With
        OnStateChange(EventArgs.Empty)

    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Me.m_ButtonState = Common.CustomButtonState.Focused
        ' Marks the button as default when it gains focus. NotifyDefault invalidates, which also
        ' paints the Focused state.
        Me.NotifyDefault(True)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        Dim ownerForm As System.Windows.Forms.Form = Me.FindForm
        ' The default flag is cleared only when focus went to the form itself. Moving focus to
        ' another control leaves IsDefault set.
        If ((Not ownerForm Is Nothing) AndAlso ownerForm.Focused) Then
            Me.NotifyDefault(False)
        End If
        Me.m_ButtonState = Common.CustomButtonState.Normal
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Enabling always returns to Normal, even if the pointer is over the button, until the
        ' next mouse event.
        If Me.Enabled Then
            Me.m_ButtonState = Common.CustomButtonState.Normal
        Else
            Me.m_ButtonState = Common.CustomButtonState.Disabled
        End If
        OnStateChange(EventArgs.Empty)

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Mouse clicks count only while the state is still Pressed. This override never calls the
        ' base, so Click is raised only through PerformClick.
        If Me.ButtonState = Common.CustomButtonState.Pressed Then
            PerformClick()
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        ' A second click that WinForms reports as a double click is treated as one more click when
        ' it arrives while Pressed.
        If Me.ButtonState = Common.CustomButtonState.Pressed Then
            PerformClick()
        End If
    End Sub

    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        ' Matches the character after an ampersand in Text. The base OnClick is called directly,
        ' so a mnemonic raises Click but neither toggles Selected nor sets the form's
        ' DialogResult.
        If Me.Enabled AndAlso Me.Visible AndAlso System.Windows.Forms.Control.IsMnemonic(charCode, Me.Text) Then
            MyBase.OnClick(EventArgs.Empty)
            Return True
        End If
        Return MyBase.ProcessMnemonic(charCode)
    End Function


    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        ' Text and ButtonText already Refresh, so this only covers text changes raised by the base
        ' class.
        Me.Invalidate()
    End Sub


    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim paintRect As Rectangle = Me.ClientRectangle
        ' Built from the full client rectangle. The same path is later used to find where
        ' contentRect must start.
        Dim borderpath As Drawing2D.GraphicsPath = Me.RoundRectangle(paintRect, Me.CornerRadius, Me.RoundCorners)

        Dim gcon As Drawing2D.GraphicsContainer = pevent.Graphics.BeginContainer
        ' Shifts drawing into the parent's coordinate space so that the parent's background and
        ' Paint output line up exactly behind the button. This is what makes the area outside the
        ' rounded corners match the parent.
        pevent.Graphics.TranslateTransform(0 - Me.Left, 0 - Me.Top)

        Dim pea As New PaintEventArgs(pevent.Graphics, Me.Bounds)
        Me.InvokePaintBackground(Me.Parent, pea)
        ' Runs the parent's Paint handlers again, clipped to this button's bounds, on every
        ' repaint of the button.
        Me.InvokePaint(Me.Parent, pea)

        pevent.Graphics.ResetTransform()
        ' Closing the container restores the Graphics state from before the translation, so the
        ' face is drawn in the button's own coordinates.
        pevent.Graphics.EndContainer(gcon)

        If UseTPStyle Then 'theming support
            If Not Me.UseDarkStyle Then
                ' BackColor is reassigned on each paint from the style. A new value raises
                ' BackColorChanged and invalidates the control again.
                Me.BackColor = m_tpStyle.ButtonBackColor
            Else
                ' The dark style uses the style colour darkened by 5%, for example 200 becomes 190
                ' on each channel.
                Me.BackColor = DarkenColor(m_tpStyle.ButtonBackColor, 5)
            End If
        Else
            Me.BackColor = MyBase.BackColor
        End If
        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim shadow As Color = DarkenColor(Me.BackColor, 10)
        Dim borderShade As Color = DarkenColor(Me.BackColor, 25)
        Dim lightColor As Color = LightenColor(Me.BackColor, 25)
        Dim lightColor2 As Color = LightenColor(Me.BackColor, 60)
        Dim bgcoloron As Color
        Dim bgcoloroff As Color
        ' Hot with Highlight fades from the highlight lightened by 82% down to the highlight
        ' itself. For the default (157,214,244), the top colour is (237,248,253).
        If Me.ButtonState = Common.CustomButtonState.Hot AndAlso Me.m_Highlight Then
            bgcoloron = LightenColor(Me.m_HighlightColor, 82)
            bgcoloroff = Me.m_HighlightColor
        ElseIf (Me.ButtonState = Common.CustomButtonState.Pressed AndAlso Me.m_Highlight) OrElse (Me.Toggleable AndAlso Me.Selected) Then
            bgcoloron = LightenColor(Me.m_HighlightColor, 60)
            bgcoloroff = DarkenColor(Me.m_HighlightColor, 10)
        Else
            ' With no hover or press, the face fades from BackColor to a 25% darker shade. For
            ' (200,200,200), the shade is (150,150,150).
            bgcoloron = Me.BackColor
            bgcoloroff = borderShade
        End If
        Dim bl As Drawing2D.Blend = New Drawing2D.Blend
        ' The blend keeps the start colour almost flat over the top 27% and the end colour over
        ' the bottom 27%, with most of the change in the middle band.
        bl.Factors = New Single() {0F, 0.05F, 0.95F, 1.0F}
        bl.Positions = New Single() {0F, 0.27F, 0.73F, 1.0F}
        Dim b As Drawing2D.LinearGradientBrush
        If Me.ButtonState = Common.CustomButtonState.Hot AndAlso Me.m_DrawBGColor Then
            Dim hoverColor As Color = LightenColor(Me.BackColor, 30)
            ' Both gradient colours are the same here, so the hover fill is a solid BackColor
            ' lightened by 30%.
            b = New Drawing2D.LinearGradientBrush(paintRect, hoverColor, hoverColor, Drawing2D.LinearGradientMode.Vertical)
            If Me.m_bShowBorder Then
                b.Blend = bl
            End If
        Else
            b = New Drawing2D.LinearGradientBrush(paintRect, bgcoloron, bgcoloroff, Drawing2D.LinearGradientMode.Vertical)
            b.Blend = bl
        End If
        pevent.Graphics.FillPath(b, borderpath)
        b.Dispose()

        If (Not (Me.Parent) Is Nothing) Then
            If Me.Parent.BackColor.A = 255 Then
                bgcoloron = TTStyle.TextColor(Me.Parent.BackColor)
            Else
                bgcoloron = TTStyle.TextColor(Me.tpStyle.FormBackColor)
            End If

        Else
            bgcoloron = TTStyle.TextColor(Me.tpStyle.FormBackColor)
        End If


        If (Me.m_eDisplayMenuArrow <> Common.MenuArrow.None) Then
            ' Each access to My.Resources returns a new image, so disposing it after every draw
            ' does not affect later paints.
            Using arrowImage As Image = My.Resources.Phoenix_down_arrow_b_icon9x6
                pevent.Graphics.DrawImage(arrowImage, Me.GetArrowLocation)
            End Using
        End If

        b = New Drawing2D.LinearGradientBrush(paintRect, bgcoloron, bgcoloroff, Drawing2D.LinearGradientMode.Vertical)

        Dim greaterCurve As Boolean = False
        ' Shrinks the rectangle one pixel on each side until all four corners lie inside the
        ' rounded path. A larger CornerRadius therefore pushes image and text further in. Inflate
        ' runs after the test, so contentRect ends one pixel inside the first rectangle that
        ' passed, or becomes empty on a tiny control.
        While (((greaterCurve = False) _
                    AndAlso (paintRect.Width >= 1)) _
                    AndAlso (paintRect.Height >= 1))
            Dim isVisible As Boolean
            If Not borderpath.IsVisible(paintRect.Left, paintRect.Top) OrElse _
               Not borderpath.IsVisible(paintRect.Right, paintRect.Top) OrElse _
               Not borderpath.IsVisible(paintRect.Left, paintRect.Bottom) OrElse _
               Not borderpath.IsVisible(paintRect.Right, paintRect.Bottom) Then
                isVisible = False
            Else
                isVisible = True
            End If
            greaterCurve = (isVisible = True)
            paintRect.Inflate(-1, -1)
        End While
        Me.contentRect = paintRect
        b.Dispose()
        borderpath.Dispose()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Applies to image, text, border and focus drawing. The background already set its own
        ' smoothing on its own Graphics state.
        If Me.m_AntiAlias Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        End If

        ' DrawImage must run first because it rebuilds textRect for DrawText. Border and focus
        ' come last so they draw over the content.
        Call Me.DrawImage(e.Graphics)
        Call Me.DrawText(e.Graphics)
        Call Me.DrawBorder(e.Graphics)
        Call Me.DrawFocus(e.Graphics)

        ' The base call raises the Paint event, so handlers draw on top of everything drawn above.
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnParentBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnParentBackColorChanged(e)
        ' The parent's background is copied into this control while painting, so any parent change
        ' requires a repaint here.
        Me.Invalidate()
    End Sub


    Protected Overrides Sub OnParentBackgroundImageChanged(ByVal e As System.EventArgs)
        MyBase.OnParentBackgroundImageChanged(e)
        Me.Invalidate()
    End Sub

    Public Sub FixImageDisplay(ByVal oColor As System.Drawing.Color)
        ' Lets callers run the same ForeColor and image adjustment that a style BackColorChanged
        ' event triggers, for a colour they choose.
        handleBackColorChanged(oColor)

    End Sub

    ''' <summary>
    ''' Draws the image at ImageAlign inside contentRect and leaves textRect as the part of
    ''' contentRect beside the image, where DrawText then writes.
    ''' </summary>
    Private Sub DrawImage(ByVal g As Graphics)
        ' Reset on every paint, so removing the image gives the text the full content area again.
        Me.textRect = Me.contentRect
        If Me.btnImage Is Nothing Then Exit Sub

        Dim img As Image = Me.btnImage
        Dim pt As Point
        Select Case Me.ImageAlign
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                pt.X = Me.contentRect.Left
                ' Left-aligned images take the left edge, and the text area starts just past the
                ' image's width.
                Me.textRect = Rectangle.FromLTRB(pt.X + img.Width, Me.contentRect.Top, Me.contentRect.Right, Me.contentRect.Bottom)
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                pt.X = Me.contentRect.Right - img.Width
                Me.textRect = Rectangle.FromLTRB(Me.contentRect.Left, Me.contentRect.Top, pt.X, Me.contentRect.Bottom)
            Case Else
                ' Centred images are placed against the full control width rather than
                ' contentRect, and textRect keeps the whole content area, so centred text draws
                ' over the image. Example: width 75 with a 16-pixel image gives X = 29.
                pt.X = (Me.Width - img.Width) \ 2
        End Select
        Select Case Me.ImageAlign
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                pt.Y = Me.contentRect.Top
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                pt.Y = Me.contentRect.Bottom - img.Height
            Case Else
                ' Middle rows centre against the full control height. Example: height 23 with a
                ' 16-pixel image gives Y = 3.
                pt.Y = (Me.Height - img.Height) \ 2
        End Select

        If Me.Enabled Then
            g.DrawImage(img, New Rectangle(pt.X, pt.Y, img.Width, img.Height))
        Else
            ' Disabled images are drawn greyed by ControlPaint against BackColor, at their natural
            ' size.
            ControlPaint.DrawImageDisabled(g, img, pt.X, pt.Y, Me.BackColor)
        End If
    End Sub

    Private Sub DrawText(ByVal g As Graphics)
        Dim textColor As Color
        If Me.UseTPStyle Then
            ' With the style active, the text colour is chosen to contrast with the current
            ' BackColor, and ForeColor is ignored.
            textColor = TTStyle.TextColor(Me.BackColor)
        Else
            textColor = Me.ForeColor
        End If

        Dim foreBrush As SolidBrush = New SolidBrush(textColor)
        Dim rect As RectangleF = CType(Me.textRect, RectangleF)

        If Not Me.Enabled Then
            foreBrush.Color = SystemColors.GrayText
        End If
        Dim format As StringFormat = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        ' Ampersands are always consumed as hotkey markers. The underline appears only when
        ' Windows reports keyboard cues as visible.
        If Me.ShowKeyboardCues Then
            format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
        Else
            format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Hide
        End If
        Dim drawFont As Font = Me.Font
        Dim offset As Integer = 0
        If drawFont.Bold Then
            ' Bold fonts are shifted down one pixel, but only for the three middle alignments.
            offset = 1
        End If

        format.Trimming = StringTrimming.EllipsisCharacter
        Select Case (Me.TextAlign)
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
                rect.Y += offset
            Case ContentAlignment.MiddleCenter
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                rect.Y += offset
            Case ContentAlignment.MiddleRight
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Center
                rect.Y += offset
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

        If Me.ButtonState = Common.CustomButtonState.Pressed Then

        End If


        ' Assigning FormatFlags replaces the NoWrap and NoClip flags given in the constructor. The
        ' string is drawn with LineLimit alone, so only whole lines that fit inside rect are
        ' shown.
        format.FormatFlags = StringFormatFlags.LineLimit
        If Me.Enabled Then
            g.DrawString(Me.ButtonText, drawFont, foreBrush, rect, format)
        Else
            ' Disabled text is GrayText lightened by a further 18%.
            Using disabledBrush As New SolidBrush(LightenColor(foreBrush.Color, 18))
                g.DrawString(Me.ButtonText, drawFont, disabledBrush, rect, format)
            End Using
        End If
        foreBrush.Dispose()
        format.Dispose()
    End Sub

    Private Sub DrawBorder(ByVal g As Graphics)

        If Me.ShowBorder Then
            Dim lightcolor As Color
            'theming support
            If (Me.UseTPStyle) Then
                ' AndAlso binds tighter than OrElse. The highlight border applies when the button
                ' is Hot or Pressed with Highlight on, or when it is a selected toggle.
                If (Me.ButtonState = Common.CustomButtonState.Hot OrElse Me.ButtonState = Common.CustomButtonState.Pressed) AndAlso Me.m_Highlight OrElse (Me.Toggleable AndAlso Me.Selected) Then
                    lightcolor = DarkenColor(Me.m_HighlightColor, 30)
                Else
                    lightcolor = Me.m_BorderColor
                End If
            Else
                lightcolor = Me.m_BorderColor
            End If

            If Not Me.Enabled Then
                ' Disabled borders are lightened by 30%, so a default border of (0,0,0) becomes
                ' (77,77,77) with alpha unchanged.
                lightcolor = LightenColor(lightcolor, 30)
            End If


            Dim borderRect As Rectangle = Me.ClientRectangle
            'Draw the border of the button, based on the state of the button
            Dim borderpath2 As Drawing2D.GraphicsPath = Me.RoundRectangle(borderRect, Me.CornerRadius, Me.RoundCorners)

            Dim r2 As Rectangle = New Rectangle(borderRect.X, borderRect.Y, borderRect.Width, borderRect.Height)
            Dim borderpath As Drawing2D.GraphicsPath = Me.RoundRectangle(r2, Me.CornerRadius, Me.RoundCorners)
            ' Both colours are equal, so this gradient brush gives a solid one-pixel pen. Inset
            ' alignment keeps the line inside the path.
            Dim b2 As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(borderRect, lightcolor, lightcolor, Drawing2D.LinearGradientMode.Vertical)
            Dim DimPen As Pen = New Pen(b2)
            DimPen.Width = 1
            DimPen.Alignment = Drawing2D.PenAlignment.Inset

            g.DrawPath(DimPen, borderpath)
            b2.Dispose()
            DimPen.Dispose()
            borderpath.Dispose()
            borderpath2.Dispose()

            'now draw the inner highlight
            r2.Inflate(-1, -1)
            ' A second rounded outline one pixel further in, in BackColor lightened by 65%, gives
            ' the inner highlight. (240,240,240) becomes (250,250,250).
            borderpath = Me.RoundRectangle(r2, Me.CornerRadius, Me.RoundCorners)

            lightcolor = TTStyle.LightenColor(Me.BackColor, 65)
            b2 = New Drawing2D.LinearGradientBrush(borderRect, lightcolor, lightcolor, Drawing2D.LinearGradientMode.Vertical)
            DimPen = New Pen(b2)
            DimPen.Width = 1
            DimPen.Alignment = Drawing2D.PenAlignment.Inset
            g.DrawPath(DimPen, borderpath)
            b2.Dispose()
            DimPen.Dispose()
            borderpath.Dispose()

        End If
    End Sub

    Private Sub DrawFocus(ByVal g As Graphics)
        Dim showFocusRect As Boolean = False
        If (Me.Enabled AndAlso Me.ShowFocus) Then
            If (Me.Toggleable) Then
                ' A toggle button shows the mark while selected or pressed, whether or not it has
                ' focus.
                showFocusRect = (Me.Selected OrElse Me.ButtonState = Common.CustomButtonState.Pressed)
            Else
                ' A normal button shows the mark when it is focused or pressed, but never while
                ' the pointer hovers over it.
                showFocusRect = (Not (Me.ButtonState = Common.CustomButtonState.Hot) AndAlso (Me.Focused OrElse Me.ButtonState = Common.CustomButtonState.Pressed))
            End If

            If showFocusRect Then
                Dim p As Pen = Nothing

                If Not Me.AsHyperlink Then
                    p = New System.Drawing.Pen(Me.DarkenColor(Me.m_HighlightColor, 14))
                    p.Width = 1
                    ' Pressed buttons keep the default centred pen, so the mark sits half a pixel
                    ' further out than when unpressed.
                    If Not Me.ButtonState = Common.CustomButtonState.Pressed Then
                        p.Alignment = Drawing2D.PenAlignment.Inset
                    End If
                Else 'draw underline to simulate a hyperlink
                    p = New System.Drawing.Pen(TTStyle.TextColor(Me.BackColor))
                End If
                With Me.ClientRectangle
                    Dim r2 As New System.Drawing.Rectangle(.X + 1, .Y + 1, .Width - 2, .Height - 2)
                    Dim dashpath As Drawing2D.GraphicsPath = Me.RoundRectangle(r2, Me.CornerRadius, Me.RoundCorners)
                    If Me.AsHyperlink Then
                        ' The underline's length comes from the measured width of ButtonText. It
                        ' always starts 5 pixels from the left edge and 2 pixels above the bottom,
                        ' whatever TextAlign is.
                        Dim textWidth As Integer = CInt(g.MeasureString(Me.ButtonText, Me.Font).Width)
                        Dim offset As Integer = 5
                        dashpath.Dispose()
                        dashpath = New Drawing2D.GraphicsPath
                        dashpath.AddLine(.X + offset, .Y + .Height - 2, ((.X + offset) + textWidth), .Y + .Height - 2)
                    End If

                    g.DrawPath(p, dashpath)
                    p.Dispose()
                    dashpath.Dispose()
                End With
            End If
        End If
    End Sub

    Private Function GetArrowLocation() As Point
        Select Case m_eDisplayMenuArrow
            Case Common.MenuArrow.Right
                ' Both positions are measured from the bottom edge. The right arrow sits 14 pixels
                ' in from the right edge, and the down arrow 4 pixels in from the left.
                Return New Point(Me.ClientRectangle.Width - 14, Me.ClientRectangle.Height - 12)
            Case Else 'Down
                Return New Point(Me.ClientRectangle.Left + 4, Me.ClientRectangle.Height - 12)
        End Select
    End Function

    Private Sub handleBackColorChanged(ByVal newColor As System.Drawing.Color) Handles tpStyle.BackColorChanged
        ' Only acts when AutoAdjustImageColor is true. Each call re-processes the current Image,
        ' and both the Image setter and the final Refresh repaint the control.
        If Me.AutoAdjustImageColor Then
            If TTStyle.IsDarkBackground(newColor) Then
                'adjust color for dark background
                Me.ForeColor = Color.White
                Me.Image = TTStyle.LightenImage(Me.Image)
            Else
                'adjust color for light background
                Me.ForeColor = Color.Black
                Me.Image = TTStyle.DarkenImage(Me.Image)
            End If
            Me.Refresh()
        End If
    End Sub

    Protected Function GetTextColor(ByVal NewColor As System.Drawing.Color) As System.Drawing.Color

        ' ToArgb puts alpha in the sign byte, so an opaque colour is negative. Black gives
        ' -16777216, which is dark, so the result is white. White gives -1, which is light, so the
        ' result is black. Grey (100,100,100) gives -10197916, dark. Grey (150,150,150) gives
        ' -6908266, light. A colour with alpha below 128 is non-negative and counts as light
        ' unless it is 0.
        If NewColor.ToArgb() < -8000000 OrElse NewColor.ToArgb() = 0 Then
            'adjust color for dark background
            Return Color.White
        Else
            'adjust color for light background
            Return Color.Black
        End If

    End Function

    Protected Function IsDarkBackground(ByVal NewColor As System.Drawing.Color) As Boolean

        ' Uses the same test as GetTextColor, returning True exactly where that function returns
        ' white.
        If NewColor.ToArgb() < -8000000 OrElse NewColor.ToArgb() = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As Common.Corners) As Drawing2D.GraphicsPath
        ' Rectangle.Right and Bottom lie one pixel past the last pixel, so shrinking by one keeps
        ' the outline inside the client area.
        r.Width -= 1
        r.Height -= 1

        ' The style's RoundedButtons setting overrides the RoundCorners property whenever
        ' UseTPStyle is on.
        If UseTPStyle AndAlso m_tpStyle.RoundedButtons Then
            corners = Common.Corners.All
        End If

        ' The arc square is clamped to the shrunk width and height. Example: a 5-pixel-high button
        ' allows at most a 4-pixel arc square.
        If radius > r.Width Then
            radius = r.Width
        End If
        If radius > r.Height Then
            radius = r.Height

        End If

        Dim path As New Drawing2D.GraphicsPath()

        ' A zero or negative radius gives a plain rectangle, whatever corners say.
        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            If (corners And Common.Corners.TopLeft) = Common.Corners.TopLeft Then
                path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
            Else
                ' A square corner adds a zero-length line at the corner point, so the closed
                ' figure still passes through that corner.
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            End If
            If (corners And Common.Corners.TopRight) = Common.Corners.TopRight Then
                path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            End If
            If (corners And Common.Corners.BottomRight) = Common.Corners.BottomRight Then
                path.AddArc((r.Right - radius), (r.Bottom - radius), radius, radius, 0, 90)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            End If
            If (corners And Common.Corners.BottomLeft) = Common.Corners.BottomLeft Then
                path.AddArc(r.Left, (r.Bottom - radius), radius, radius, 90, 90)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If
            ' CloseFigure joins the bottom-left piece back to the top-left one, which completes
            ' the left edge.
            path.CloseFigure()
        End If
        Return path
    End Function

    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color

        ' Percent must be 0 to 100, otherwise it throws. Each channel loses that share of its own
        ' value and alpha is kept. Example: (200,100,50) at 10% becomes (180,90,45).
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If
        Dim newA As Integer = colorIn.A
        Dim newR As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
        Dim newG As Integer = colorIn.G - CInt(colorIn.G / 100 * percent)
        Dim newB As Integer = colorIn.B - CInt(colorIn.B / 100 * percent)

        Return Color.FromArgb(newA, newR, newG, newB)

    End Function

    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim newA As Integer = colorIn.A
        ' Each channel moves that share of the way towards 255. Example: 200 at 50% adds
        ' CInt(27.5) = 28, since CInt rounds halves to even, giving 228.
        Dim newR As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        Dim newG As Integer = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        Dim newB As Integer = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)

        Return Color.FromArgb(newA, newR, newG, newB)
    End Function


    ''' <summary>
    ''' Holds the state last passed to Invalidate by OnStateChange, so repeated events with the same
    ''' state cause no repaint.
    ''' </summary>
    Private m_PrevState As Common.CustomButtonState


    Private Sub OnStateChange(ByVal e As EventArgs)

        ' Repaints only when the state actually changed. OnMouseMove fires constantly while
        ' hovering, and this check keeps those moves from repainting.
        If Me.ButtonState <> m_PrevState Then
            m_PrevState = Me.ButtonState
            Me.Invalidate()
        End If
    End Sub


    Private Sub TTButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        If Me.DropDownContextMenuStrip IsNot Nothing Then
            ' Opens the menu at the button's bottom-left corner after every Click, including
            ' clicks that also set the form's DialogResult.
            Me.DropDownContextMenuStrip.Show(Me, 0, Me.Height)
        End If
    End Sub

    ''' <summary>
    ''' Re-applies the style's font to this control each time the shared style reports a change.
    ''' </summary>
    Private Sub tpStyle_StyleChanged() Handles tpStyle.StyleChanged
        'do things here that require a style change
        tpStyle.UpdateFont(Me)
    End Sub

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' Clearing a WithEvents field removes its Handles bindings, so the style's events no
        ' longer reach this disposed control.
        tpStyle = Nothing
    End Sub


End Class
