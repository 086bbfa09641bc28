''' <summary>
''' Shows a colour swatch in gbColor that the user clicks to pick a new colour, either from the
''' standard ColorDialog or, when UseLimitedColors is True, from a frmColors palette that also
''' tracks a ColorIndex starting at -1. Setting Color, setting ColorIndex, and each completed pick
''' all repaint the swatch and raise ColorChanged. Setting ColorIndex looks the colour up through
''' the control's own frmColors instance and then goes through the Color setter. The setter raises
''' the event even when the value is unchanged. A ColorDialog pick applies only when the dialog
''' returns OK, while a palette pick always copies back SelectedColor and ColorIndex once
''' ShowColorDialog returns. Clicking also focuses the control, turning its background dark grey
''' until focus leaves and it goes transparent.
''' </summary>
Public Class TTColorPicker
    Inherits System.Windows.Forms.UserControl
    Public Event ColorChanged()

    Public Property Color() As System.Drawing.Color
        Get
            Return gbColor.BoxColor
        End Get
        Set(ByVal value As System.Drawing.Color)

            gbColor.BoxColor = value
            gbColor.Invalidate()
            RaiseEvent ColorChanged()
        End Set
    End Property

    Public Property UseLimitedColors() As Boolean
        Get
            Return m_UseLimitedColors
        End Get
        Set(ByVal value As Boolean)
            m_UseLimitedColors = value
        End Set
    End Property
    Public Property ColorIndex() As Int32
        Get
            Return m_ColorIndex
        End Get
        Set(ByVal value As Int32)
            m_ColorIndex = value
            Color = m_PaletteForm.GetColorFromIndex(m_ColorIndex)
        End Set
    End Property


    Dim m_UseLimitedColors As Boolean = False
    Dim m_ColorIndex As Int32 = -1
    Private m_PaletteForm As frmColors = New frmColors
    Private Sub TTColorPicker_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, gbColor.Click
        Me.Focus()
        If m_UseLimitedColors = False Then
            Dim objColorPicker As New System.Windows.Forms.ColorDialog
            objColorPicker.Color = gbColor.BoxColor
            If objColorPicker.ShowDialog = Windows.Forms.DialogResult.OK Then
                gbColor.BoxColor = objColorPicker.Color
                gbColor.Invalidate()
                RaiseEvent ColorChanged()
            End If
        Else
            Dim objColorPicker As New frmColors
            objColorPicker.ColorIndex = m_ColorIndex
            objColorPicker.ShowColorDialog()
            gbColor.BoxColor = objColorPicker.SelectedColor
            m_ColorIndex = objColorPicker.ColorIndex
            gbColor.Invalidate()
            RaiseEvent ColorChanged()
        End If

    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub TTColorPicker_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        BackColor = Color.DarkGray
    End Sub

    Private Sub TTColorPicker_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        BackColor = Color.Transparent
    End Sub

End Class
