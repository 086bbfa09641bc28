' Keeps application-wide colours, font family and flat or rounded style settings in one lazily
' created shared instance, and applies them to individual controls through StyleControl, which in
' turn uses UpdateFont and the shared colour helpers. The constructor sets a near-black form
' background and derives the control background from it, so those two assignments must stay in
' that order. Colour setters accept only fully opaque values; FormBackColor raises
' BackColorChanged, and FlatStyle rewrites the control colours and showbar settings before raising
' StyleChanged. Shared helpers darken or lighten colours by a percentage, pick a contrasting text
' colour from a signed ARGB threshold, and recolour images.
Option Explicit On

Public Class TTStyle

#Region "Singleton Constructors"
    Private Shared m_Instance As TTStyle
    ''' <summary>
    ''' Creates the shared instance on the first call and returns that same object on every later
    ''' call.
    ''' </summary>
    Public Shared Function GetInstance() As TTStyle
        If m_Instance Is Nothing Then
            m_Instance = New TTStyle()
        End If

        Return m_Instance
    End Function

    ''' <summary>
    ''' The three-argument FromArgb yields an opaque colour with alpha 255.
    ''' </summary>
    Public Shared DEFAULT_BG_COLOR = Color.FromArgb(50, 50, 50)

    ''' <summary>
    ''' FormBackColor is set before m_ControlBackground because the latter is lightened from it:
    ''' (20,20,20) at 25 percent gives 20 + CInt(235 * 0.25) = 79 per channel. The BackColorChanged
    ''' raised here has no subscribers yet, since the object is still being built.
    ''' </summary>
    Public Sub New()
        Me.DrawGradiant = False
        Me.RoundedButtons = True
        FormBackColor = Color.FromArgb(255, 20, 20, 20)
        m_ControlBackground = LightenColor(FormBackColor, 25)
        m_ControlForeground = Color.White
    End Sub

#End Region

#Region "Form Level BackColor Property"
    ''' <summary>
    ''' The initializer only stores True; the system colours in the UseDefaults setter are applied
    ''' only when the property is assigned.
    ''' </summary>
    Private m_UseDefaults As Boolean = True
    ''' <summary>
    ''' Replaced by the constructor, whose body runs after the field initializers.
    ''' </summary>
    Private m_BackColor As Color = Color.LightGray
    Private m_ButtonBackColor As Color = Color.FromArgb(250, 250, 250)
    Private m_FontFamily As String = "Tahoma"

    Public Event BackColorChanged(ByVal newColor As Color)

    Private m_FlatStyle As Boolean = True
    ''' <summary>
    ''' Initial radius only. Once FlatStyle is assigned, flat sets SB_SQUARE and non-flat SB_ROUND.
    ''' </summary>
    Private m_ShowbarCornerRadius As Integer = SB_ROUND
    Private m_ShowbarDrawGradient As Boolean = True
    Private m_LoginDarkGradient As Boolean = False

    Public Event StyleChanged()

    ''' <summary>
    ''' SB_ROUND also serves as a 50 percent darkening amount in SystemBackgroundColor.
    ''' </summary>
    Private Const SB_ROUND As Int32 = 50
    Private Const SB_SQUARE As Int32 = 8

    Private m_ControlBackground As Color
    Private m_ControlForeground As Color

    Public ReadOnly Property SystemBackgroundColor() As Color
        Get
            ' Halves each channel with banker's rounding: a channel of 153 becomes 153 -
            ' CInt(76.5) = 153 - 76 = 77.
            Return DarkenColor(System.Drawing.SystemColors.ActiveCaption, SB_ROUND)
        End Get
    End Property

    Public Property UseDefaults() As Boolean
        Get
            Return m_UseDefaults
        End Get
        Set(ByVal Value As Boolean)
            ' Assigning True re-applies the system colours every time, raising BackColorChanged
            ' through FormBackColor; assigning False keeps whatever colours are current.
            m_UseDefaults = Value
            If m_UseDefaults Then
                FormBackColor = SystemBackgroundColor
                ControlBackColor = System.Drawing.SystemColors.Control
                ControlForeColor = System.Drawing.SystemColors.ControlText
            End If
        End Set
    End Property

    Public Property DefaultFontFamily() As String
        Get
            Return m_FontFamily
        End Get
        Set(ByVal Value As String)
            m_FontFamily = Value
        End Set
    End Property

    Private _DrawGradiant As Boolean
    Public Property DrawGradiant() As Boolean
        Get
            Return _DrawGradiant
        End Get
        Set(ByVal Value As Boolean)
            _DrawGradiant = Value
        End Set
    End Property

    ''' <summary>
    ''' Property gets/sets the background color of the form.
    ''' </summary>
    ''' <remarks>
    ''' Assignment to this property should be made only for the mainform of the application.
    ''' </remarks>
    Public Property FormBackColor() As System.Drawing.Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Only alpha 255 passes, so transparent or translucent values are dropped silently and
            ' no event is raised.
            If Value.A >= System.Drawing.Color.FromArgb(255, 255, 255, 255).A Then
                m_BackColor = Value
                RaiseEvent BackColorChanged(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same opaque-only rule as FormBackColor, but no event is raised.
    ''' </summary>
    Public Property ControlBackColor() As System.Drawing.Color
        Get
            Return m_ControlBackground
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Value.A >= System.Drawing.Color.FromArgb(255, 255, 255, 255).A Then
                m_ControlBackground = Value
            End If
        End Set
    End Property

    Public Property ControlForeColor() As System.Drawing.Color
        Get
            Return m_ControlForeground
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Value.A >= System.Drawing.Color.FromArgb(255, 255, 255, 255).A Then
                m_ControlForeground = Value
            End If
        End Set
    End Property

    Public Property ButtonBackColor() As System.Drawing.Color
        Get
            Return m_ButtonBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Value.A >= System.Drawing.Color.FromArgb(255, 255, 255, 255).A Then
                m_ButtonBackColor = Value
            End If
        End Set
    End Property

    Public Shared Function TextColor(ByVal NewColor As Color) As Color
        ' ToArgb is signed, so opaque colours are negative and the test mostly follows the red
        ' byte, then the green. Opaque white (-1) gets black text at alpha 240, while (20,20,20)
        ' at -15461356 and black at -16777216 get White. Colours with alpha below 128 are
        ' non-negative and, unless exactly 0, also get the dark text.
        If (NewColor.ToArgb >= -8000000) AndAlso (NewColor.ToArgb <> 0) Then 'LightColor
            Return Color.FromArgb(240, 0, 0, 0)
        Else
            Return Color.White
        End If
    End Function

    Public Shared Function LightenImage(ByVal oldImage As System.Drawing.Image) As System.Drawing.Image
        ' Nothing is returned unchanged. New Bitmap(oldImage) makes a 32-bit ARGB copy, so
        ' SetPixel works even for indexed sources and the caller's image is not altered.
        If Not oldImage Is Nothing Then
            Using oBitmap As New Bitmap(oldImage)
                ' The Using copy is disposed on return; the result survives because BitmapToHue2
                ' returns yet another new Bitmap.
                Return BitmapToHue2(oBitmap, System.Drawing.Color.White)
            End Using
        End If

        Return oldImage
    End Function

    ''' <summary>
    ''' Same path as LightenImage but with black, giving a black silhouette that keeps the source
    ''' alpha.
    ''' </summary>
    Public Shared Function DarkenImage(ByVal oldImage As System.Drawing.Image) As System.Drawing.Image
        If Not oldImage Is Nothing Then
            Using oBitmap As New Bitmap(oldImage)
                Return BitmapToHue2(oBitmap, Color.Black)
            End Using
        End If

        Return oldImage
    End Function

    Public Shared Function IsDarkBackground(ByVal NewColor As Color) As Boolean
        'Generally for light background controls should .HasDarkBackground=false
        If (NewColor.ToArgb < -8000000) OrElse (NewColor.ToArgb = 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub StyleControl(ByRef targetControl As Object, Optional ByVal bgColor As Object = Nothing)
        ' A non-Control argument fails this conversion with an exception.
        Dim targetCtl As System.Windows.Forms.Control = targetControl
        ' Captured before bgColor is overwritten below, so the separator styling further down can
        ' tell whether the caller passed a colour.
        Dim noBgColor As Boolean = (bgColor Is Nothing)
        If bgColor Is Nothing Then
            bgColor = FormBackColor
            targetCtl.BackColor = ControlBackColor
            targetCtl.ForeColor = ControlForeColor
        Else
            ' Make the text in this control the appropriate color
            targetCtl.ForeColor = TextColor(bgColor)
            ' ForeColor is now either White or black at alpha 240. A light bgColor therefore gives
            ' near-black text on White. A dark one gives White text on black at alpha 240, because
            ' that black's ARGB of -268435456 is below the threshold.
            targetCtl.BackColor = TextColor(targetCtl.ForeColor)
        End If

        ' Separators are restyled only when no colour was passed. With the constructor's
        ' (20,20,20) background TextColor is White, so the fore colour becomes 20 + CInt(235 *
        ' 0.9) = 20 + 212 = 232 per channel. UpdateFont then swaps the family but keeps the 9.75
        ' bold size.
        If TypeOf targetCtl Is TTTitleSeparator AndAlso noBgColor Then
            targetCtl.Font = New System.Drawing.Font(targetCtl.Font.FontFamily, 9.75, System.Drawing.FontStyle.Bold, targetCtl.Font.Unit)
            If TextColor(Me.FormBackColor) = Color.White Then
                targetCtl.ForeColor = LightenColor(Me.FormBackColor, 90)
            Else
                targetCtl.ForeColor = DarkenColor(Me.FormBackColor, 90)
            End If
            UpdateFont(targetCtl)
        End If

        ' Applied whatever the values of FlatStyle and bgColor.
        If TypeOf targetCtl Is TTButton Then
            Dim theButton As TTButton = CType(targetCtl, TTButton)
            theButton.CornerRadius = 0
            theButton.RoundCorners = Common.Corners.All
        End If

        ' Non-flat mode overrides the BackColor set at the top: labels and check boxes go
        ' transparent, and text and list controls get the form background lightened by 25 percent.
        If Not FlatStyle Then
            If TypeOf targetCtl Is System.Windows.Forms.Label Or TypeOf targetCtl Is System.Windows.Forms.CheckBox Then
                targetCtl.BackColor = Color.Transparent
                UpdateFont(targetCtl)
            End If
            If TypeOf targetCtl Is TTNumericBox Or TypeOf targetCtl Is TextBox _
                       Or TypeOf targetCtl Is ListView Or TypeOf targetCtl Is System.Windows.Forms.ListBox Then
                'TextBoxes typically are not styled with line separations.
                Dim theControl As System.Windows.Forms.Control = targetCtl
                theControl.BackColor = LightenColor(Me.FormBackColor, 25)
                UpdateFont(targetCtl)
            End If
        Else
            ' In flat mode these controls keep the BackColor set at the top and only have their
            ' font family replaced.
            If TypeOf targetCtl Is TTNumericBox Or TypeOf targetCtl Is TextBox _
                Or TypeOf targetCtl Is ListView Or TypeOf targetCtl Is System.Windows.Forms.ListBox Then
                Dim theControl As System.Windows.Forms.Control = targetCtl
                UpdateFont(targetCtl)
            End If

            If TypeOf targetCtl Is System.Windows.Forms.Label Or TypeOf targetCtl Is System.Windows.Forms.CheckBox Then
                Dim theControl As System.Windows.Forms.Control = targetCtl
                targetCtl.BackColor = Color.Transparent
                Dim oLabel As System.Windows.Forms.Label = TryCast(targetCtl, System.Windows.Forms.Label)
                UpdateFont(targetCtl)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces only the family, keeping size, style, unit and character set. It does nothing when
    ''' the family name already matches, so repeated calls do not create new fonts.
    ''' </summary>
    Public Sub UpdateFont(ByRef control As System.Windows.Forms.Control)
        Dim NewFont As Font = control.Font
        If NewFont.FontFamily.Name <> DefaultFontFamily Then
            NewFont = New Font(DefaultFontFamily, NewFont.Size, NewFont.Style, NewFont.Unit, NewFont.GdiCharSet)
            control.Font = NewFont
        End If
    End Sub

    Public Property FlatStyle() As Boolean
        Get
            Return m_FlatStyle
        End Get
        Set(ByVal Value As Boolean)
            ' Writes the colour fields directly, so the opaque-only check is not applied. Only
            ' StyleChanged is raised, not BackColorChanged. Flat uses SB_SQUARE, non-flat SB_ROUND.
            m_FlatStyle = Value
            If m_FlatStyle Then
                m_ShowbarCornerRadius = SB_SQUARE
                m_LoginDarkGradient = True
                m_ShowbarDrawGradient = False
                m_ControlBackground = System.Drawing.SystemColors.ActiveCaption
                m_ControlForeground = System.Drawing.Color.White
            Else
                m_ShowbarCornerRadius = SB_ROUND
                m_LoginDarkGradient = False
                m_ShowbarDrawGradient = True
                m_ControlBackground = System.Drawing.SystemColors.ControlLightLight
                m_ControlForeground = System.Drawing.SystemColors.ControlText
            End If
            ' Raised on every assignment, even when the value is unchanged.
            RaiseEvent StyleChanged()
        End Set
    End Property

    Private _RoundedButtons As Boolean
    Public Property RoundedButtons() As Boolean
        Get
            Return _RoundedButtons
        End Get
        Set(ByVal Value As Boolean)
            _RoundedButtons = Value
        End Set
    End Property

    Public ReadOnly Property ShowbarCornerRadius() As Integer
        Get
            Return m_ShowbarCornerRadius
        End Get
    End Property

    ''' <summary>
    ''' Returns the Boolean field through an implicit conversion, so True reads as -1 and False as
    ''' 0.
    ''' </summary>
    Public ReadOnly Property ShowbarDrawGradient() As Integer
        Get
            Return m_ShowbarDrawGradient
        End Get
    End Property

    Public ReadOnly Property LoginInfoUseDarkGradient() As Boolean
        Get
            Return m_LoginDarkGradient
        End Get
    End Property

    ''' <summary>
    ''' Each channel loses the given percent of itself, rounded by CInt, so 200 at 10 percent
    ''' becomes 180. A percent of 0 leaves the colour unchanged and 100 gives black. Alpha is kept,
    ''' and results stay within 0 to 255.
    ''' </summary>
    Public Shared Function DarkenColor(ByVal colorIn As Drawing.Color, ByVal percent As Integer) As System.Drawing.Color
        ' Validate arugments.

        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        ' Copy current alpha value.
        Dim alpha As Integer = CInt(colorIn.A)
        Dim blue As Integer = CInt(colorIn.B)
        Dim green As Integer = CInt(colorIn.G)
        Dim red As Integer = CInt(colorIn.R)

        red = red - CInt(red / 100.0 * percent)
        green = green - CInt(green / 100.0 * percent)
        blue = blue - CInt(blue / 100.0 * percent)

        Return Drawing.Color.FromArgb(alpha, red, green, blue)
    End Function

    ''' <summary>
    ''' Each channel moves the given percent of its distance toward 255: 20 at 25 percent becomes 20
    ''' + CInt(58.75) = 79, and 100 percent gives white with the same alpha.
    ''' </summary>
    Public Shared Function LightenColor(ByVal colorIn As Drawing.Color, ByVal percent As Integer) As System.Drawing.Color
        ' Validate arugments.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        ' Copy current alpha value.
        Dim alpha As Integer = CInt(colorIn.A)
        Dim blue As Integer = CInt(colorIn.B)
        Dim green As Integer = CInt(colorIn.G)
        Dim red As Integer = CInt(colorIn.R)

        red = red + CInt(((255 - red) / 100.0 * percent))
        green = green + CInt(((255 - green) / 100.0 * percent))
        blue = blue + CInt(((255 - blue) / 100.0 * percent))

        Return Drawing.Color.FromArgb(alpha, red, green, blue)
    End Function

    ''' <summary>
    ''' Scales oHue by a factor from 0 to 1 taken from each pixel's red and green bytes, keeping the
    ''' pixel's alpha. A pixel with red and green at 255 gets oHue itself; one with both at 0 turns
    ''' black. oBitmap is changed in place and a copy is returned.
    ''' </summary>
    Private Shared Function BitmapToHue(ByVal oBitmap As System.Drawing.Bitmap, ByVal oHue As System.Drawing.Color) As System.Drawing.Bitmap
        Dim nRow As Integer
        Dim nCol As Integer
        Dim nGSVal As Double
        Dim nHSVal As Double
        Dim nRed As Byte
        Dim nGreen As Byte
        Dim nBlue As Byte
        Dim oPixel As System.Drawing.Color

        For nRow = 0 To oBitmap.Width - 1
            For nCol = 0 To oBitmap.Height - 1
                oPixel = oBitmap.GetPixel(nRow, nCol)

                ' Get grayscale value
                nGSVal = (CInt(oPixel.R) + oPixel.R + oPixel.G) / 3

                ' Get it to a value between 0 and 1 to scale our guide color.
                nHSVal = nGSVal / 255

                nRed = CType(oHue.R * nHSVal, Byte)
                nGreen = CType(oHue.G * nHSVal, Byte)
                nBlue = CType(oHue.B * nHSVal, Byte)

                oBitmap.SetPixel(nRow, nCol, System.Drawing.Color.FromArgb(oPixel.A, nRed, nGreen, nBlue))
            Next
        Next

        Return New System.Drawing.Bitmap(oBitmap)
    End Function

    ''' <summary>
    ''' The written colour depends only on oHue and each pixel's alpha, so the image becomes a
    ''' single-colour silhouette of its opaque areas. oBitmap is changed in place and a new copy is
    ''' returned.
    ''' </summary>
    Private Shared Function BitmapToHue2(ByVal oBitmap As System.Drawing.Bitmap, ByVal oHue As System.Drawing.Color) As System.Drawing.Bitmap
        Dim nRow As Integer
        Dim nCol As Integer
        Dim nGSVal As Double
        Dim nHSVal As Double
        Dim nRed As Byte
        Dim nGreen As Byte
        Dim nBlue As Byte
        Dim oPixel As System.Drawing.Color

        ' nRow walks the x axis and nCol the y axis, matching the (x, y) order of GetPixel and
        ' SetPixel.
        For nRow = 0 To oBitmap.Width - 1
            For nCol = 0 To oBitmap.Height - 1
                oPixel = oBitmap.GetPixel(nRow, nCol)

                ' Get grayscale value
                nGSVal = (CInt(oPixel.R) + oPixel.R + oPixel.G) / 3

                ' Get it to a value between 0 and 1 to scale our guide color.
                nHSVal = nGSVal / 255

                nRed = oHue.R
                nGreen = oHue.G
                nBlue = oHue.B


                oBitmap.SetPixel(nRow, nCol, System.Drawing.Color.FromArgb(oPixel.A, nRed, nGreen, nBlue))
            Next
        Next

        Return New System.Drawing.Bitmap(oBitmap)
    End Function

#End Region

End Class
