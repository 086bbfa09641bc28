' A composite user control that pairs a child button (oButton) with a caption label (oLabel) and
' presents them as one clickable unit. Each property setter stores its value, pushes it into the
' matching child control and invalidates. Painting runs in one of two modes chosen by
' DynamicallyResize: either the label is shown and the control widens itself to fit the caption
' plus an optional drop arrow, or the label is hidden and the caption is drawn directly below the
' button. Mouse events from both children are re-raised as the control's own events. A designer
' drop-down editor for the Corners flags of TTButton sits alongside.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
Imports System.Runtime.InteropServices
Imports CYVIRO.Common
Imports System.Drawing.Imaging
Imports System.ComponentModel.Design

<DefaultEvent("Click")> Partial Public Class TTButtonAndText : Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The constructor sets this to "Button Text" without copying it into oLabel, so the label
    ''' keeps its designer text until ButtonText is assigned a different string.
    ''' </summary>
    Private sText As String
    Private oTextColor As Color
    Private oImage As Image
    Private bDisplayArrow As Boolean
    Private bShowBorder As Boolean
    Private bToggled As Boolean
    ''' <summary>
    ''' Selects the painting mode read by OnPaint and OnPaintBackground; True shows oLabel and
    ''' auto-sizes the width.
    ''' </summary>
    Private bDynamicallyResize As Boolean

#Region "Events"
    ''' <summary>
    ''' Raised identically from oButton and oLabel, so a host sees a single control whichever part
    ''' was hit.
    ''' </summary>
    Public Event ButtonClicked()
    Public Event ButtonMouseDown()
    Public Event ButtonMouseUp()
    Public Event ButtonMouseEnter()
    Public Event ButtonMouseLeave()
    Public Event ButtonMouseHover()
#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Me.sText = "Button Text"
        Me.oTextColor = Color.White
        Me.oLabel.ForeColor = Me.oTextColor
        Me.bDisplayArrow = False
        Me.bShowBorder = False
        Me.bToggled = False
        Me.bDynamicallyResize = True
    End Sub

    Public Property ButtonText() As String
        Get
            Return Me.sText
        End Get
        Set(ByVal value As String)
            ' The early exit skips both the label update and the repaint when the text is
            ' unchanged.
            If (Me.sText = value) Then Exit Property

            Me.sText = value
            Me.oLabel.Text = Me.sText
            Me.Invalidate()
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            Return Me.oTextColor
        End Get
        Set(ByVal value As Color)
            ' The colour reaches both children here, and DrawText reads it again through this
            ' property when it paints the caption itself.
            If Me.oTextColor = value Then Exit Property

            Me.oTextColor = value
            Me.oLabel.ForeColor = Me.oTextColor
            Me.oButton.ForeColor = Me.oTextColor
            Me.Invalidate()
        End Set
    End Property

    Public Property ButtonImage() As Image
        Get
            Return Me.oImage
        End Get
        Set(ByVal value As Image)
            ' The comparison is by reference, so an equal but separate Image instance still
            ' replaces the current one.
            If Me.oImage Is value Then Exit Property

            Me.oImage = value
            Me.oButton.Image = Me.oImage
            Me.Invalidate()
        End Set
    End Property

    Public Property DisplayArrow() As Boolean
        Get
            Return Me.bDisplayArrow
        End Get
        Set(ByVal value As Boolean)
            If Me.bDisplayArrow = value Then Exit Property

            Me.bDisplayArrow = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ShowBorder() As Boolean
        Get
            Return Me.bShowBorder
        End Get
        Set(ByVal value As Boolean)
            If Me.bShowBorder = value Then Exit Property

            Me.bShowBorder = value
            Me.oButton.ShowBorder = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Toggled() As Boolean
        Get
            Return Me.bToggled
        End Get
        Set(ByVal value As Boolean)
            If value = Me.bToggled Then Exit Property

            ' While toggled, the button's border is forced on and its gradient inverted.
            ' Untoggling restores the saved ShowBorder value.
            Me.bToggled = value
            ' Untoggling restores the border to ShowBorder and clears the inverted gradient.
            If Me.bToggled Then
                Me.oButton.ShowBorder = True
                Me.oButton.InvertBorderGradient = True
            Else
                Me.oButton.ShowBorder = Me.bShowBorder
                Me.oButton.InvertBorderGradient = False
            End If
            Me.Invalidate()
        End Set
    End Property

    Public Property DynamicallyResize() As Boolean
        Get
            Return Me.bDynamicallyResize
        End Get
        Set(ByVal value As Boolean)
            If value = Me.bDynamicallyResize Then Exit Property

            Me.bDynamicallyResize = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Only one caption source is active at a time: the label in dynamic mode, DrawText
        ' otherwise.
        Me.oLabel.Visible = bDynamicallyResize
        If Not bDynamicallyResize Then DrawText(e.Graphics)

        MyBase.OnPaint(e)
    End Sub


    Private Sub DrawText(ByVal g As Graphics)
        Dim oTextRect As RectangleF
        Dim oTextColor As Color = Me.TextColor
        Dim oTextBrush As SolidBrush
        Dim oTextFormat As StringFormat

        oTextBrush = New SolidBrush(oTextColor)

        ' The caption area spans the full width, from the button's bottom edge to the control's
        ' bottom. Example: button Y=4, height 32, control height 60 gives a rectangle at Y=36 with
        ' height 24.
        oTextRect = New RectangleF(0, Me.oButton.Location.Y + Me.oButton.Height, Me.Width, Me.Height - Me.oButton.Height - Me.oButton.Location.Y)

        If Not Me.Enabled Then oTextBrush.Color = SystemColors.GrayText

        ' Create and initialize the StringFormat object.
        oTextFormat = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        ' With keyboard cues on, an ampersand in the text underlines the next character; otherwise
        ' the prefix is hidden.
        If Me.ShowKeyboardCues Then oTextFormat.HotkeyPrefix = HotkeyPrefix.Show Else oTextFormat.HotkeyPrefix = HotkeyPrefix.Hide

        ' Center the text in the middle of the rectangle
        oTextFormat.Alignment = StringAlignment.Center
        oTextFormat.LineAlignment = StringAlignment.Center
        ' This assignment replaces the NoWrap and NoClip flags passed to the constructor, leaving
        ' LineLimit alone, so only lines that fit entirely in the rectangle are drawn.
        oTextFormat.FormatFlags = StringFormatFlags.LineLimit

        ' Draw the text
        If Me.Enabled Then
            ' The branch tests this control's Enabled, not the children's, so Disable leaves it on
            ' the normal path.
            g.DrawString(Me.ButtonText, Me.Font, oTextBrush, oTextRect, oTextFormat)
        Else
            ControlPaint.DrawStringDisabled(g, Me.ButtonText, Me.Font, Me.BackColor, oTextRect, oTextFormat)
        End If
        ' The brush and format are created on every paint and released here.
        oTextFormat.Dispose()
        oTextBrush.Dispose()

    End Sub

    Private Sub DrawArrow(ByVal oGraphics As Graphics)
        Dim oPath As New GraphicsPath
        Dim aPoints() As Point
        Dim oBrush As SolidBrush

        aPoints = Me.GetArrowCoords

        ' The arrow takes the label's ForeColor, which the TextColor setter keeps in step.
        oBrush = New SolidBrush(oLabel.ForeColor)
        oPath.AddPolygon(aPoints)
        oGraphics.FillPath(oBrush, oPath)
        oBrush.Dispose()
        oPath.Dispose()
    End Sub

    ''' <summary>
    ''' A downward triangle, 7 px wide and 4 px high, in the 18 px kept right of the caption and
    ''' centred on the label's height.
    ''' </summary>
    Private Function GetArrowCoords() As Point()
        ' Example: label Right=100, Top=40, Height=17 gives x=88 and y=40+8-2=46, so the points
        ' are (88,46), (95,46) and (91,50).
        Dim x As Integer = Me.oLabel.Right - 12
        Dim y As Integer = Me.oLabel.Top + Me.oLabel.Height \ 2 - 2
        Return New Point() {New Point(x, y), New Point(x + 7, y), New Point(x + 3, y + 4)}
    End Function

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim textRect As Size
        Dim nArrowWidth As Integer

        MyBase.OnPaintBackground(e)

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' The label text is measured at the label's font, since in this mode the label displays
        ' the caption.
        textRect = TextRenderer.MeasureText(oLabel.Text, oLabel.Font)
        nArrowWidth = 0
        If bDisplayArrow Then
            nArrowWidth = 18
        Else
            nArrowWidth = 0
        End If

        ' The width is the text width plus the arrow allowance plus 5 px padding, with a floor of
        ' 64. Example: text 40 wide with an arrow gives 63, so 64 is used; text 80 wide gives 103.
        ' Changing Width raises Resize, which re-centres the button.
        If Me.bDynamicallyResize Then
            If textRect.Width + nArrowWidth + 5 < 64 Then
                Me.Width = 64
            Else
                Me.Width = textRect.Width + nArrowWidth + 5
            End If

            ' The arrow is drawn only in dynamic mode; in the other mode DisplayArrow affects only
            ' the width allowance, which is not applied.
            If Me.bDisplayArrow Then DrawArrow(e.Graphics)
        End If

        ' The border style is reset to None on every background paint, overriding any value set
        ' elsewhere.
        MyBase.BorderStyle = BorderStyle.None
    End Sub

    Private Sub TTButtonAndText_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Centres the button horizontally. Example: width 64 and button 32 gives Left=16; width 65
        ' gives 16.5, which CInt rounds to even, giving 16.
        oButton.Left = CInt((Me.Width / 2) - (oButton.Width / 2))
    End Sub

    Private Sub oButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.Click
        RaiseEvent ButtonClicked()
    End Sub

    Private Sub oButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.MouseEnter
        RaiseEvent ButtonMouseEnter()
    End Sub

    Private Sub oButton_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.MouseLeave
        RaiseEvent ButtonMouseLeave()
    End Sub

    Private Sub oButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oButton.MouseDown
        ' Focus is taken before the event is raised, so handlers run with this control focused.
        Me.Focus()
        RaiseEvent ButtonMouseDown()
    End Sub

    Private Sub oButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.MouseHover
        RaiseEvent ButtonMouseHover()
    End Sub

    Private Sub oButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oButton.MouseUp
        RaiseEvent ButtonMouseUp()
    End Sub

    ''' <summary>
    ''' A click on the caption counts as a button click.
    ''' </summary>
    Private Sub oLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oLabel.Click
        RaiseEvent ButtonClicked()
    End Sub


    Private Sub oLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oLabel.MouseDown
        Me.Focus()
        RaiseEvent ButtonMouseDown()
    End Sub

    Private Sub oLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles oLabel.MouseEnter
        RaiseEvent ButtonMouseEnter()
    End Sub

    Private Sub oLabel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles oLabel.MouseHover
        RaiseEvent ButtonMouseHover()
    End Sub

    Private Sub oLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles oLabel.MouseLeave
        RaiseEvent ButtonMouseLeave()
    End Sub

    Private Sub oLabel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oLabel.MouseUp
        RaiseEvent ButtonMouseUp()
    End Sub

    ''' <summary>
    ''' Only the children are disabled; this control's own Enabled stays as it was.
    ''' </summary>
    Public Sub Disable()
        Me.oButton.Enabled = False
        Me.oLabel.Enabled = False
    End Sub

    Public Sub Enable()
        Me.oButton.Enabled = True
        Me.oLabel.Enabled = True
    End Sub

End Class

#Region "ButtonCornerEditor"
Public Class TTButtonRoundCornersEditor : Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        ' The value is returned unchanged unless it is a Corners value and a service provider is
        ' available.
        If Not (TypeOf value Is Corners) OrElse provider Is Nothing Then Return value

        Dim oEditService As IWindowsFormsEditorService = DirectCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim oNewValue As Corners
        Dim oClb As CheckedListBox
        Dim oSelectedItem As Object

        If Not (oEditService Is Nothing) Then
            oClb = New CheckedListBox
            oClb.BorderStyle = BorderStyle.None
            oClb.CheckOnClick = True
            ' Each box starts checked from the corresponding flag of the edited instance's current
            ' RoundCorners, so context.Instance must be a TTButton.
            oClb.Items.Add("TopLeft", (CType(context.Instance, TTButton).RoundCorners And Corners.TopLeft) = Corners.TopLeft)
            oClb.Items.Add("TopRight", (CType(context.Instance, TTButton).RoundCorners And Corners.TopRight) = Corners.TopRight)
            oClb.Items.Add("BottomLeft", (CType(context.Instance, TTButton).RoundCorners And Corners.BottomLeft) = Corners.BottomLeft)
            oClb.Items.Add("BottomRight", (CType(context.Instance, TTButton).RoundCorners And Corners.BottomRight) = Corners.BottomRight)
            ' DropDownControl blocks until the drop-down closes, so the checked items are read
            ' only after the user has finished.
            oEditService.DropDownControl(oClb)
            For Each oSelectedItem In oClb.CheckedItems
                ' oNewValue starts as the zero Corners value, and each checked item's text is
                ' parsed back to its enum member and OR-ed in. The item strings must match the
                ' member names, and unchecking every box yields zero.
                oNewValue = oNewValue Or CType([Enum].Parse(GetType(Corners), oSelectedItem.ToString), Corners)
            Next
            oClb.Dispose()
            oEditService.CloseDropDown()
            Return oNewValue
        End If
        Return value
    End Function

End Class
#End Region
