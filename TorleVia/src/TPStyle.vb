' Keeps a shared visual style in one lazily created instance: form, control and button colors, the
' default font family, and a flat-or-raised switch that also sets the showbar corner radius and
' gradients. StyleControl applies these settings to a control according to its type, and calls
' UpdateFont to swap in the default font family. Shared helpers darken or lighten a color by a
' percentage, choose black or white text for a background, and recolor bitmaps. Color setters
' accept only opaque colors, and FormBackColor and FlatStyle notify listeners through
' BackColorChanged and StyleChanged.
Option Explicit On

Imports System.Windows.Forms
Imports TorleVia.SolveTor

Public Class TPStyle
#Region "Variables"
    ''' <summary>
    ''' Holds the instance that GetInstance hands out; it is created on the first request.
    ''' </summary>
    Private Shared m_Instance As TPStyle

    ' UseDefaults controls whether we set custom colors or not. When it's true, I 
    ' set the default color scheme.
    Private m_UseDefaults As Boolean = True

    ''' <summary>
    ''' Starts as ActiveCaption darkened by 50 percent, with SB_ROUND doubling as the percentage,
    ''' but the constructor overwrites it with a near-black color.
    ''' </summary>
    Private m_BackColor As System.Drawing.Color = DarkenColor(SystemColors.ActiveCaption, SB_ROUND)
    ''' <summary>
    ''' Fully transparent; because the ButtonBackColor setter accepts only opaque colors, this value
    ''' cannot be restored once it has been replaced.
    ''' </summary>
    Private m_ButtonBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 0, 0, 0)

    Private m_FontFamily As String = "Tahoma"

    ' SB_SQUARE and SB_ROUND are used to signify whether the Showbar is drawn
    ' with rounded corners or not.
    Const SB_ROUND As Integer = 50
    ''' <summary>
    ''' The FlatStyle setter picks 8 for flat mode and 50 otherwise.
    ''' </summary>
    Const SB_SQUARE As Integer = 8

    ' FlatStyle makes sure all the controls have no raised edges.
    Private m_FlatStyle As Boolean = True

    ' ShowbarDrawGradient controls the appearance of the Showbar.
    Private m_ShowbarCornerRadius As Integer = SB_ROUND
    ''' <summary>
    ''' The showbar fields are brought in line with m_FlatStyle only by the FlatStyle setter; until
    ''' the first assignment they keep these initial values, which match the non-flat branch.
    ''' </summary>
    Private m_ShowbarDrawGradient As Boolean = True
    Private m_LoginDarkGradient As Boolean = False

    Private m_ControlBackground As System.Drawing.Color
    Private m_ControlForeground As System.Drawing.Color
#End Region

#Region "Events"
    ' These events notify listeners when the back color or the style
    ' changes, so that they can update their colors or other styles.
    Public Event BackColorChanged(ByVal newColor As System.Drawing.Color)
    Public Event StyleChanged()
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every call after the first returns the same object; the constructor is public, so separate
    ''' instances can still be created directly.
    ''' </summary>
    Public Shared Function GetInstance() As TPStyle
        ' Obtains the single shared instance.
        If m_Instance Is Nothing Then
            m_Instance = New TPStyle
        End If

        Return m_Instance
    End Function

    Public ReadOnly Property SystemBackgroundColor() As Drawing.Color
        Get
            ' Computed on each read as ActiveCaption darkened by 50 percent.
            Return DarkenColor(SystemColors.ActiveCaption, SB_ROUND)
        End Get
    End Property

    Public Property UseDefaults() As Boolean
        Get
            Return m_UseDefaults
        End Get
        Set(ByVal Value As Boolean)
            ' Turning the flag on resets the form, control back and control fore colors to system
            ' values, with FormBackColor raising BackColorChanged; turning it off changes no
            ' color.
            m_UseDefaults = Value
            If m_UseDefaults Then
                FormBackColor = SystemBackgroundColor
                ControlBackColor = SystemColors.Control
                ControlForeColor = SystemColors.ControlText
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

    Public Property FormBackColor() As System.Drawing.Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Colors with any transparency are silently ignored, and only an accepted color raises
            ' BackColorChanged.
            If Value.A >= Byte.MaxValue Then
                m_BackColor = Value
                RaiseEvent BackColorChanged(Value)
            End If
        End Set
    End Property

    Public Property ControlBackColor() As System.Drawing.Color
        Get
            Return m_ControlBackground
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Same opaque-only rule as FormBackColor, but no event is raised.
            If Value.A >= Byte.MaxValue Then
                m_ControlBackground = Value
            End If
        End Set
    End Property

    Public Property ControlForeColor() As System.Drawing.Color
        Get
            Return m_ControlForeground
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Value.A >= Byte.MaxValue Then
                m_ControlForeground = Value
            End If
        End Set
    End Property

    Public Property ButtonBackColor() As System.Drawing.Color
        Get
            Return m_ButtonBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Value.A >= Byte.MaxValue Then
                m_ButtonBackColor = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ToArgb puts alpha in the top byte, so an opaque color reads as -16777216 plus its RGB value.
    ''' For example, (255,20,20,20) gives -15461356, which is below -8000000, so White is returned,
    ''' while opaque White (-1) yields Black. A value of 0 (transparent black) also yields White.
    ''' </summary>
    Public Shared Function TextColor(ByVal NewColor As Color) As Color
        If (NewColor.ToArgb() < -8000000) OrElse (NewColor.ToArgb() = 0) Then
            Return Color.White
        Else
            Return Color.Black
        End If
    End Function

    ''' <summary>
    ''' Returns a silhouette: BitmapToHue2 paints every pixel white while keeping its alpha. The
    ''' input image is copied first and left untouched, and Using disposes the intermediate copy
    ''' after BitmapToHue2 has returned its own new Bitmap. Nothing passed in gives Nothing back.
    ''' </summary>
    Public Shared Function LightenImage(ByVal oldImage As Drawing.Image) As Drawing.Image
        If oldImage Is Nothing Then Return oldImage
        Using bmpNewImage As New Drawing.Bitmap(oldImage)
            Return TPStyle.BitmapToHue2(bmpNewImage, System.Drawing.Color.White)
        End Using
    End Function

    ''' <summary>
    ''' Same as LightenImage, except every pixel becomes black.
    ''' </summary>
    Public Shared Function DarkenImage(ByVal oldImage As Drawing.Image) As Drawing.Image
        If oldImage Is Nothing Then Return oldImage
        Using bmpNewImage As New Drawing.Bitmap(oldImage)
            Return TPStyle.BitmapToHue2(bmpNewImage, System.Drawing.Color.Black)
        End Using
    End Function

    ''' <summary>
    ''' Uses exactly the same test as TextColor, so it is True precisely when TextColor returns
    ''' White.
    ''' </summary>
    Public Shared Function IsDarkBackground(ByVal NewColor As Color) As Boolean
        If (NewColor.ToArgb() < -8000000) OrElse (NewColor.ToArgb() = 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' With no bgColor, the control takes the shared control colors. With one, ForeColor becomes
    ''' TextColor of it and BackColor becomes TextColor of that ForeColor, so the background ends up
    ''' pure black or white. For example, bgColor (20,20,20) gives White text, and TextColor(White)
    ''' is Black, so the background is black. targetControl must be a Control, or the CType fails.
    ''' </summary>
    Public Sub StyleControl(ByRef targetControl As Object, Optional ByVal bgColor As Object = Nothing)
        Dim targetCtl As Control = CType(targetControl, Control)
        Dim noBgColor As Boolean = (bgColor Is Nothing)

        If (bgColor Is Nothing) Then
            bgColor = FormBackColor
            targetCtl.BackColor = ControlBackColor
            targetCtl.ForeColor = ControlForeColor
        Else
            targetCtl.ForeColor = TextColor(CType(bgColor, Color))
            targetCtl.BackColor = TextColor(targetCtl.ForeColor)
        End If

        ' Title separators get this treatment only when styled without bgColor: a bold 9.75 font,
        ' and a fore color moved 90 percent from FormBackColor toward white on dark backgrounds or
        ' toward black on light ones.
        If (TypeOf targetCtl Is TPTitleSeparator AndAlso noBgColor) Then
            targetCtl.Font = New Font(targetCtl.Font.FontFamily, 9.75, FontStyle.Bold, targetCtl.Font.Unit)
            If (TextColor(FormBackColor) = Color.White) Then
                targetCtl.ForeColor = TPStyle.LightenColor(FormBackColor, 90)
            Else
                targetCtl.ForeColor = TPStyle.DarkenColor(FormBackColor, 90)
            End If
            Me.UpdateFont(targetCtl)
        End If

        ' Buttons always get square corners, whatever bgColor or FlatStyle is.
        If TypeOf targetCtl Is TPButton Then
            Dim targetButton As TPButton = CType(targetCtl, TPButton)
            targetButton.CornerRadius = 0
            targetButton.RoundCorners = Corners.All
        End If

        If Not FlatStyle Then
            If TypeOf targetCtl Is Label Or TypeOf targetCtl Is CheckBox Then
                targetCtl.BackColor = Color.Transparent
                UpdateFont(targetCtl)
            End If
            ' Going through Object makes BorderStyle and BackColor late-bound, so they are
            ' resolved at run time across these unrelated control types. In non-flat mode, input
            ' boxes also get a background 25 percent lighter than the form.
            If TypeOf targetCtl Is TTNumericBox Or TypeOf targetCtl Is TextBox Or _
              TypeOf targetCtl Is ListView Or TypeOf targetCtl Is ListBox Then
                Dim targetNCtl = CType(targetCtl, Object)
                targetNCtl.BorderStyle = BorderStyle.Fixed3D
                targetNCtl.BackColor = LightenColor(FormBackColor, 25)
                UpdateFont(targetCtl)
            End If
        Else
            ' Flat mode keeps the background set above and changes only the border.
            If TypeOf targetCtl Is TTNumericBox Or TypeOf targetCtl Is TextBox Or _
              TypeOf targetCtl Is ListView Or TypeOf targetCtl Is ListBox Then
                Dim targetNCtl = CType(targetCtl, Object)
                targetNCtl.BorderStyle = BorderStyle.Fixed3D
                UpdateFont(targetCtl)
            End If

            If TypeOf targetCtl Is Label Or TypeOf targetCtl Is CheckBox Then
                Dim targetLabel = CType(targetCtl, Object)
                targetCtl.BackColor = Color.Transparent
                ' Only Labels with a single-line border switch to a 3D border; other labels and
                ' checkboxes keep their border.
                If TypeOf targetCtl Is Label AndAlso targetLabel.BorderStyle = BorderStyle.FixedSingle Then
                    targetLabel.BorderStyle = BorderStyle.Fixed3D
                End If

                UpdateFont(targetCtl)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the font only when its family differs from DefaultFontFamily, keeping size, style,
    ''' unit and character set, so a repeated call changes nothing.
    ''' </summary>
    Public Sub UpdateFont(ByRef control As Control)
        Dim oldFont As System.Drawing.Font = control.Font
        If control.Font.FontFamily.Name <> Me.DefaultFontFamily Then
            Dim newFont As New Drawing.Font(Me.DefaultFontFamily, oldFont.Size, oldFont.Style, oldFont.Unit, oldFont.GdiCharSet)
            control.Font = newFont
        End If

    End Sub


    Public Property FlatStyle() As Boolean
        Get
            Return Me.m_FlatStyle
        End Get
        Set(ByVal newValue As Boolean)
            ' Every assignment, even of the current value, rewrites the showbar fields and control
            ' colors and raises StyleChanged. The control colors go straight to the fields,
            ' bypassing the opaque check in the property setters.
            m_FlatStyle = newValue

            If (m_FlatStyle) Then
                Me.m_ShowbarCornerRadius = SB_SQUARE
                Me.m_LoginDarkGradient = True
                Me.m_ShowbarDrawGradient = False

                Me.m_ControlBackground = System.Drawing.SystemColors.ActiveCaption
                Me.m_ControlForeground = System.Drawing.Color.White

            Else
                Me.m_ShowbarCornerRadius = SB_ROUND


                Me.m_LoginDarkGradient = False
                Me.m_ShowbarDrawGradient = True

                Me.m_ControlBackground = System.Drawing.SystemColors.ControlLightLight
                Me.m_ControlForeground = System.Drawing.SystemColors.ControlText
            End If

            RaiseEvent StyleChanged()
        End Set
    End Property

    Public ReadOnly Property ShowbarCornerRadius() As Integer
        Get
            Return Me.m_ShowbarCornerRadius
        End Get
    End Property

    ''' <summary>
    ''' The Boolean field is converted to Integer, so True reads as -1 and False as 0.
    ''' </summary>
    Public ReadOnly Property ShowbarDrawGradient() As Integer
        Get
            Return Me.m_ShowbarDrawGradient
        End Get
    End Property

    Public ReadOnly Property LoginInfoUseDarkGradient() As Boolean
        Get
            Return Me.m_LoginDarkGradient
        End Get
    End Property
#End Region

#Region "Public Methods and Functions"
    ' This method receives a Color and a percentage and returns the color
    ' if it were a percentage darker. For example, if the percent argument
    ' equaled 20%, the method would return a color that is 20% darker than
    ' the argument.
    Public Shared Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        Dim red, green, blue As Integer

        ' Check to see if the percent argument is within the valid range
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        ' Each channel drops by percent of itself, rounded by CInt. For example, R 200 at 25
        ' percent gives 200/100*25 = 50, so 150. Results stay within 0 to 255, 100 percent gives
        ' black, and alpha is kept.
        red = colorIn.R - CInt(colorIn.R / 100 * percent)
        green = colorIn.G - CInt(colorIn.G / 100 * percent)
        blue = colorIn.B - CInt(colorIn.B / 100 * percent)

        Return Color.FromArgb(alpha, red, green, blue)
    End Function

    ' The opposite of the previous function. Returns a color as many percent
    ' lighter as the value of the percent argument.
    Public Shared Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        Dim red, green, blue As Integer

        ' Check to see if the percent argument is within the valid range
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        ' Each channel moves toward 255 by percent of its remaining distance. For example, R 20 at
        ' 25 percent gives 235/100*25 = 58.75, which CInt rounds to 59, so 79. 100 percent gives
        ' white, and alpha is kept.
        red = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        green = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        blue = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)

        Return Color.FromArgb(alpha, red, green, blue)


    End Function

#End Region

    ' Hues a Bitmap oBitmap with a given color hue oHue.
    Private Shared Function BitmapToHue(ByVal oBitmap As Bitmap, ByVal oHue As Color) As Bitmap
        ' Rewrites oBitmap in place pixel by pixel, scaling oHue by a per-pixel factor between 0
        ' and 1 and keeping alpha, then returns a separate copy.
        For X As Integer = 0 To oBitmap.Width - 1
            For Y As Integer = 0 To oBitmap.Height - 1
                Dim oPixelColor As Color = oBitmap.GetPixel(X, Y)
                Dim dSum As Double = (CInt(oPixelColor.R) + oPixelColor.R + oPixelColor.G) / 3
                Dim dFactor As Double = dSum / 255
                Dim r As Byte = CByte(oHue.R * dFactor)
                Dim g As Byte = CByte(oHue.G * dFactor)
                Dim b As Byte = CByte(oHue.B * dFactor)
                oBitmap.SetPixel(X, Y, System.Drawing.Color.FromArgb(CInt(oPixelColor.A), CInt(r), CInt(g), CInt(b)))
            Next
        Next
        Return New Drawing.Bitmap(oBitmap)
    End Function

    Private Shared Function BitmapToHue2(ByVal oBitmap As Bitmap, ByVal oHue As Color) As Bitmap
        ' Overwrites every pixel's RGB with oHue while keeping its alpha, modifying oBitmap
        ' itself. The returned Bitmap is a new copy, so the caller still owns the input and must
        ' dispose it.
        For X As Integer = 0 To oBitmap.Width - 1
            For Y As Integer = 0 To oBitmap.Height - 1
                Dim oPixelColor As Color = oBitmap.GetPixel(X, Y)
                Dim r As Byte = oHue.R
                Dim g As Byte = oHue.G
                Dim b As Byte = oHue.B
                oBitmap.SetPixel(X, Y, System.Drawing.Color.FromArgb(CInt(oPixelColor.A), CInt(r), CInt(g), CInt(b)))
            Next
        Next
        Return New Drawing.Bitmap(oBitmap)
    End Function

    Public Sub New()
        ' Replaces the field initializer's color with opaque (20,20,20). Going through the setter
        ' raises BackColorChanged, although no handler can be attached yet during construction.
        Me.FormBackColor = Drawing.Color.FromArgb(255, 20, 20, 20)
        ' Lightening (20,20,20) by 25 percent gives (79,79,79).
        Me.m_ControlBackground = TPStyle.LightenColor(Me.FormBackColor, 25)
        Me.m_ControlForeground = System.Drawing.Color.White
    End Sub

End Class
