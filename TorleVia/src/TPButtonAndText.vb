''' <summary>
''' A user control that pairs an image button (oButton) with a caption and re-raises the click and
''' mouse events of both children as its own Button events, so either part acts as one button. Each
''' property setter stores its field, copies the value to oButton or oLabel where one applies, and
''' invalidates so the next paint uses it. DynamicallyResize picks one of two paint modes. When on,
''' oLabel shows the caption and OnPaintBackground widens the control to fit the measured text and
''' arrow. When off, the label is hidden and DrawText paints the caption below the button. The
''' Resize handler recentres the button after any width change, including ones made during painting.
''' </summary>
Public Class TPButtonAndText

    Private sText As String
    Private oTextColor As Color
    Private oImage As Image
    ''' <summary>
    ''' When set, OnPaintBackground draws the drop arrow and reserves 10 px for it in the width
    ''' calculation.
    ''' </summary>
    Private bDisplayArrow As Boolean
    ''' <summary>
    ''' The user's border choice; Toggled overrides oButton's border while on and restores this
    ''' value when cleared.
    ''' </summary>
    Private bShowBorder As Boolean
    Private bToggled As Boolean
    Private bDynamicallyResize As Boolean

#Region " Event Definitions "

    ''' <summary>
    ''' Raised from both the oButton and the oLabel handlers, so a press on either part is reported
    ''' the same way.
    ''' </summary>
    Public Event ButtonClicked()
    Public Event ButtonMouseDown()
    Public Event ButtonMouseUp()
    Public Event ButtonMouseEnter()
    Public Event ButtonMouseLeave()
    Public Event ButtonMouseHover()

#End Region

    Public Sub New()

        InitializeComponent()
        ' sText is set without copying it to oLabel.Text, so the label keeps its designer text
        ' until ButtonText is assigned a different value; assigning "Button Text" returns early at
        ' the equality check.
        sText = "Button Text"
        oTextColor = Color.White
        ' oLabel.ForeColor must track oTextColor because DrawArrow fills with the label's fore
        ' colour.
        oLabel.ForeColor = oTextColor
        bDisplayArrow = False
        bShowBorder = False
        bToggled = False
        bDynamicallyResize = True

    End Sub

    Public Property ButtonText() As String
        Get
            Return sText
        End Get

        Set(ByVal Value As String)
            If sText = Value Then Return
            sText = Value
            oLabel.Text = sText
            Invalidate()
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            Return oTextColor
        End Get

        Set(ByVal Value As Color)
            If oTextColor = Value Then Return
            oTextColor = Value
            oLabel.ForeColor = oTextColor
            Invalidate()
        End Set
    End Property

    Public Property ButtonImage() As Image
        Get
            Return oImage
        End Get
        Set(ByVal value As Image)
            ' Compared by reference with Is, so a different Image instance with identical pixels
            ' still updates oButton and repaints.
            If oImage Is value Then Return
            oImage = value
            oButton.Image = oImage
            Invalidate()
        End Set
    End Property

    Public Property DisplayArrow() As Boolean
        Get
            Return bDisplayArrow
        End Get
        Set(ByVal Value As Boolean)
            If bDisplayArrow = Value Then Return
            bDisplayArrow = Value
            Invalidate()
        End Set
    End Property

    Public Property ShowBorder() As Boolean
        Get
            Return bShowBorder
        End Get
        Set(ByVal Value As Boolean)
            If bShowBorder = Value Then Return
            bShowBorder = Value
            oButton.ShowBorder = Value
            Invalidate()
        End Set
    End Property

    Public Property Toggled() As Boolean
        Get
            Return bToggled
        End Get
        Set(ByVal value As Boolean)
            If value = bToggled Then Return
            bToggled = value
            ' Toggling on forces a border with an inverted gradient on oButton, whatever
            ' ShowBorder holds.
            If bToggled Then
                Me.oButton.ShowBorder = True
                Me.oButton.InvertBorderGradient = True
            Else
                ' Untoggling restores the border to ShowBorder and clears the inverted
                ' gradient.
                Me.oButton.ShowBorder = bShowBorder
                Me.oButton.InvertBorderGradient = False
            End If
            Invalidate()
        End Set
    End Property

    Public Property DynamicallyResize() As Boolean
        Get
            Return bDynamicallyResize
        End Get
        Set(ByVal value As Boolean)
            If value = bDynamicallyResize Then Return
            bDynamicallyResize = value
            Invalidate()
        End Set
    End Property


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Label visibility is re-applied on every paint, so a DynamicallyResize change only shows
        ' after its setter's Invalidate leads here.
        oLabel.Visible = bDynamicallyResize
        If bDynamicallyResize = False Then
            DrawText(e.Graphics)
        End If
        ' Base OnPaint runs after DrawText, so Paint event subscribers draw over the caption.
        MyBase.OnPaint(e)
    End Sub

    Private Sub DrawText(ByVal g As Graphics)
        Dim oFontColor As Color = TextColor
        Dim oBrush As New SolidBrush(oFontColor)
        ' The text area spans the full width from oButton's bottom edge to the control's bottom;
        ' e.g. button at Y=4, 32 high, control 60 high gives a rectangle from y=36 with height 24.
        Dim oRectangle As New RectangleF(0, Me.oButton.Location.Y + Me.oButton.Height, Me.Width, Me.Height - Me.oButton.Height - Me.oButton.Location.Y)
        If Me.Enabled = False Then
            oBrush.Color = System.Drawing.SystemColors.GrayText
        End If
        Dim sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        ' Either way '&' is treated as a mnemonic prefix rather than drawn; the underline shows
        ' only when keyboard cues are on.
        If Me.ShowKeyboardCues Then
            sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
        Else
            sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Hide
        End If
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.FormatFlags = StringFormatFlags.LineLimit
        ' A disabled caption is drawn by ControlPaint.DrawStringDisabled against BackColor rather
        ' than with the brush.
        If Me.Enabled Then
            g.DrawString(Me.ButtonText, Me.Font, oBrush, oRectangle, sf)
        Else
            ControlPaint.DrawStringDisabled(g, Me.ButtonText, Me.Font, Me.BackColor, oRectangle, sf)
        End If
        sf.Dispose()
        oBrush.Dispose()
    End Sub


    ''' <summary>
    ''' Fills the triangle from GetArrowCoords with the label's fore colour, which the TextColor
    ''' setter keeps in step.
    ''' </summary>
    Private Sub DrawArrow(ByVal oGraphics As Graphics)

        Dim arrowGP As New Drawing2D.GraphicsPath

        Dim arrowPoints() As Point = GetArrowCoords()

        Dim b As New SolidBrush(oLabel.ForeColor)
        arrowGP.AddPolygon(arrowPoints)
        oGraphics.FillPath(b, arrowGP)
        b.Dispose()
        arrowGP.Dispose()

    End Sub

    ''' <summary>
    ''' A downward triangle, 7 px wide and 4 px high, in the 10 px kept right of the caption and
    ''' centred on the label's height.
    ''' </summary>
    Private Function GetArrowCoords() As Point()
        ' E.g. label Right=80, Top=40, Height=15: x=71, y=40+7-2=45, points (71,45), (78,45),
        ' (74,49).
        Dim x As Integer = Me.oLabel.Right - 9
        Dim y As Integer = Me.oLabel.Top + Me.oLabel.Height \ 2 - 2
        Return New Point() {New Point(x, y), New Point(x + 7, y), New Point(x + 3, y + 4)}
    End Function

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        ' Anti-aliasing is set after the base background is painted, so it affects only the arrow.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Measured from oLabel.Text, not sText, so the width follows whatever the label currently
        ' shows.
        Dim oSize As Size = TextRenderer.MeasureText(Me.oLabel.Text, Me.oLabel.Font)
        Dim nArrowSize As Int32

        If bDisplayArrow Then
            Me.DrawArrow(e.Graphics)
            nArrowSize = 10
        Else
            nArrowSize = 0
        End If

        ' Setting Width here, during painting, raises Resize, which recentres oButton.
        If bDynamicallyResize Then
            ' Width is text plus arrow allowance plus 5 px, with a 64 px minimum: 70 px of text
            ' with the arrow gives 85; 40 px without it gives 45, raised to 64.
            If oSize.Width + nArrowSize + 5 < 64 Then
                Me.Width = 64
            Else
                Me.Width = oSize.Width + nArrowSize + 5
            End If
        End If

        ' BorderStyle is forced to None on every background paint, overriding any designer value.
        Me.BorderStyle = BorderStyle.None

    End Sub

    Private Sub TPButtonAndText_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' '/' produces a Double that is rounded on assignment to Left, e.g. width 65 and button 32
        ' give 32.5-16=16.5, rounded to even as 16.
        oButton.Left = (Me.Width / 2) - (Me.oButton.Width / 2)
    End Sub 'TPButtonAndText_Resize

    Private Sub oButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.Click
        RaiseEvent ButtonClicked()
    End Sub 'oButton_Click

    ''' <summary>
    ''' The button and the label both forward their MouseEnter and MouseLeave events.
    ''' </summary>
    Private Sub oButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.MouseEnter

        RaiseEvent ButtonMouseEnter()

    End Sub 'oButton_Enter

    Private Sub oButton_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.MouseLeave

        RaiseEvent ButtonMouseLeave()

    End Sub 'oButton_Leave

    Private Sub oButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oButton.MouseDown
        ' Focus moves to this control before ButtonMouseDown is raised, so handlers already see it
        ' focused.
        Me.Focus()
        RaiseEvent ButtonMouseDown()

    End Sub 'oButton_MouseDown

    Private Sub oButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.MouseHover

        RaiseEvent ButtonMouseHover()

    End Sub 'oButton_MouseHover

    Private Sub oButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oButton.MouseUp

        RaiseEvent ButtonMouseUp()

    End Sub 'oButton_MouseUp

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

    Public Sub Disable()
        ' Only the children are disabled; Me.Enabled is unchanged, so DrawText still takes its
        ' enabled path.
        Me.oButton.Enabled = False
        Me.oLabel.Enabled = False
    End Sub

    Public Sub Enable()
        Me.oButton.Enabled = True
        Me.oLabel.Enabled = True
    End Sub

End Class
