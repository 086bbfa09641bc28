' Sets up a strip control that draws its items through TPMenuRenderer and takes its text color
' from the shared TPStyle instance. Its OnPaintBackground fills an area one pixel beyond the
' client bounds with a single light shade of BackColor. It builds that fill from RoundRectangle
' and LightenColor, which repeat the helpers in TPForm. OverrideDefaultStyle only stores its value
' and invalidates.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class TPMenuStrip

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first so the renderer and fore color are set before
        ' the designer container takes the component, which lets the container dispose it with the
        ' rest.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' make the menu render like we want.
        Me.Renderer = New TPMenuRenderer
        ' menuStyle is already assigned here because field initializers run right after
        ' MyBase.New, before the rest of the constructor body.
        Dim newForeColor As Color = TPStyle.TextColor(menuStyle.FormBackColor)
        ' Assigning only on a difference avoids a needless ForeColor change.
        If newForeColor <> Me.ForeColor Then
            Me.ForeColor = newForeColor
        End If


    End Sub

    ''' <summary>
    ''' WithEvents allows methods of this class to handle TPStyle events through Handles clauses.
    ''' </summary>
    Private WithEvents menuStyle As TPStyle = TPStyle.GetInstance()

    Private m_CornerRadius As Integer = 2
    Private m_PillHeight As Integer = 8
    Private m_BorderSize As Integer = 2
    Private m_GradientOffset As Integer = 0
    Private m_RoundCorners As TPFormCorners
    Private m_tpStyle As TPStyle = TPStyle.GetInstance()
    Private m_OverrideDefaultStyle As Boolean = False

    <Category("Appearance"), Description("Ignore any TPStyle associated with this panel"), _
    DefaultValue(False)> _
    Public Property OverrideDefaultStyle() As Boolean
        Get
            Return m_OverrideDefaultStyle
        End Get
        Set(ByVal value As Boolean)
            If m_OverrideDefaultStyle = value Then
                Return
            End If
            m_OverrideDefaultStyle = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' A zero-sized client area has nothing to paint, and the gradient brush below cannot be
        ' built from an empty rectangle.
        If Me.ClientRectangle.Width = 0 Or Me.ClientRectangle.Height = 0 Then
            Return
        End If
        If Me.OverrideDefaultStyle Then
        End If

        pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias


        ' Sets shape of four point border.

        ' good for gradients

        Dim bottomGradientStartColor As Color = LightenColor(Me.BackColor, 25)

        ' Start and end are the same 25-percent-lighter shade, so the gradient brush fills with
        ' one color whatever its blend; a BackColor red of 100 becomes 139.
        Dim pillGradientColorStart As Color = bottomGradientStartColor
        Dim glossGradientEndColor As Color = bottomGradientStartColor

        Dim outerRect2 As Rectangle = Me.ClientRectangle
        ' Grows the rectangle one pixel per side so the trimmed path still covers every client
        ' pixel.
        outerRect2.X -= 1
        outerRect2.Y -= 1
        outerRect2.Width += 2
        outerRect2.Height += 2

        Dim glossRect As Rectangle = outerRect2
        glossRect.Height = CInt(outerRect2.Height / 2 + Me.m_GradientOffset)

        Dim outerPath As Drawing2D.GraphicsPath = RoundRectangle(outerRect2, 0, TPFormCorners.All)
        Dim glossPath As Drawing2D.GraphicsPath = RoundRectangle(glossRect, 0, TPFormCorners.All)

        ' With m_BorderSize 2 and a client height of 30 this gives 28.
        Me.m_PillHeight = Me.ClientRectangle.Height - (Me.m_BorderSize)


        ' gradient brush for main form background
        Dim mainFormbrush As LinearGradientBrush
        mainFormbrush = New LinearGradientBrush(Me.ClientRectangle, pillGradientColorStart, glossGradientEndColor, LinearGradientMode.Vertical)

        Dim blend As Blend = New Blend
        blend.Positions = New Single(3) {0.0!, 0.3!, 0.7!, 1.0!}
        blend.Factors = New Single(3) {0.0!, 0.0!, 1.0!, 1.0!}
        mainFormbrush.Blend = blend

        ' Fills the whole enlarged path, so every visible pixel gets the shade.
        pevent.Graphics.FillPath(mainFormbrush, outerPath)
        mainFormbrush.Dispose()


        Dim foundValue As Boolean = False
        ' Shrinks outerRect2 one pixel per side per pass until all four corner points test inside
        ' outerPath, or until width or height drops below 1; Inflate runs after each test, so on
        ' exit the rectangle is one step smaller than the one that passed.
        While (foundValue = False) AndAlso (outerRect2.Width >= 1) AndAlso (outerRect2.Height >= 1)
            foundValue = outerPath.IsVisible(outerRect2.Left, outerRect2.Top) AndAlso _
            outerPath.IsVisible(outerRect2.Right, outerRect2.Top) AndAlso _
            outerPath.IsVisible(outerRect2.Left, outerRect2.Bottom) AndAlso _
            outerPath.IsVisible(outerRect2.Right, outerRect2.Bottom)
            outerRect2.Inflate(-1, -1)
        End While
        outerPath.Dispose()
        glossPath.Dispose()

    End Sub

    ''' <summary>
    ''' Same builder as in TPForm: trims one pixel from width and height, clamps radius to them,
    ''' returns a plain rectangle for a radius of 0 or less, otherwise adds the selected corner arcs
    ''' clockwise from the top-left. Every call here passes 0.
    ''' </summary>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As TPFormCorners) As GraphicsPath
        r.Width -= 1
        r.Height -= 1
        If radius > r.Width Then
            radius = r.Width
        End If
        If radius > r.Height Then
            radius = r.Height
        End If

        Dim path As GraphicsPath = New GraphicsPath()

        If radius <= 0 Then
            'Don't round - just make a rectangle
            path.AddRectangle(r)
            Return path
        End If

        If (corners And TPFormCorners.TopLeft) = TPFormCorners.TopLeft Then
            path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
        Else : path.AddLine(r.Left, r.Top, r.Left, r.Top)
        End If

        If (corners And TPFormCorners.TopRight) = TPFormCorners.TopRight Then
            path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
        Else : path.AddLine(r.Right, r.Top, r.Right, r.Top)
        End If

        If (corners And TPFormCorners.BottomRight) = TPFormCorners.BottomRight Then
            path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
        Else : path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
        End If

        If (corners And TPFormCorners.BottomLeft) = TPFormCorners.BottomLeft Then
            path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
        Else : path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
        End If

        path.CloseFigure()

        Return path
    End Function

    ''' <summary>
    ''' A nested enum distinct from TPForm.TPFormCorners but with the same bit values;
    ''' m_RoundCorners uses this one.
    ''' </summary>
    <Flags()> _
    Public Enum TPFormCorners
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        All = 15
    End Enum

    ' get darker shade of color that is passed to function ("lightest color")
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Same arithmetic as TPForm.DarkenColor: red 200 at 25 percent becomes 200 - 50 = 150, and
        ' channels stay within 0 to 255 for any accepted percent.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        Dim r As Integer = colorIn.R - CType(colorIn.R / 100 * percent, Integer)
        Dim g As Integer = colorIn.G - CType(colorIn.G / 100 * percent, Integer)
        Dim b As Integer = colorIn.B - CType(colorIn.B / 100 * percent, Integer)
        Return Color.FromArgb(alpha, r, g, b)

    End Function

    ' get lighter shade of color that is passed to function ("darkest color")
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Same arithmetic as TPForm.LightenColor: red 0 at 50 percent gains 127.5, which CType
        ' rounds to the even 128.
        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A

        Dim r As Integer = colorIn.R + CType(((255 - colorIn.R) / 100 * percent), Integer)
        Dim g As Integer = colorIn.G + CType(((255 - colorIn.G) / 100 * percent), Integer)
        Dim b As Integer = colorIn.B + CType(((255 - colorIn.B) / 100 * percent), Integer)

        Return Color.FromArgb(alpha, r, g, b)
    End Function


End Class
