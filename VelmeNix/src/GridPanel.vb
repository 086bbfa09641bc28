''' <summary>
''' Paints a panel whose background is a rounded rectangle filled with a vertical gradient, drawn
''' over the normal background fill. Setting BackColor or TransparentColor calls Refresh, so the
''' change shows at once. OnPaintBackground builds the gradient across ClientRectangle, from
''' TransparentColor at the top down to dark grey. It passes the brush to DrawRoundRect, which
''' traces the outline from Width and Height and fills it.
''' </summary>
Public Class GridPanel
    Inherits System.Windows.Forms.Panel

#Region " Public Properties "

    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Top colour of the gradient. It defaults to black, so a panel with no colour set shades from
    ''' black to dark grey.
    ''' </summary>
    Private oTransparentColor As Color = Color.Black
    Public Property TransparentColor() As Color
        Get
            Return Me.oTransparentColor
        End Get
        Set(ByVal value As Color)
            Me.oTransparentColor = value
            Me.Refresh()
        End Set
    End Property

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This panel will be used as an overlay for Option-Buttons, so incremental refreshing/drawing must be enabled
        Me.DoubleBuffered = True
    End Sub

#End Region

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        ' A zero-sized rectangle makes LinearGradientBrush throw, so a collapsed panel stops after
        ' the base fill.
        If Me.ClientRectangle.Width <= 0 OrElse Me.ClientRectangle.Height <= 0 Then Return

        Dim oGradientBrush As Brush
        Dim oColor1 As Color
        Dim oColor2 As Color

        oColor1 = Me.oTransparentColor
        ' Keeps the top colour's alpha, so a translucent TransparentColor gives an equally
        ' translucent bottom.
        oColor2 = Color.FromArgb(oColor1.A, 64, 64, 64)

        oGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, oColor1, _
           oColor2, Drawing2D.LinearGradientMode.Vertical)

        DrawRoundRect(pevent.Graphics, oGradientBrush)
        oGradientBrush.Dispose()
    End Sub

    Public Sub DrawRoundRect(ByVal oGraphics As Graphics, ByVal oBrush As Brush)

        Dim iHeight As Integer
        Dim iWidth As Integer
        Dim iRadius As Integer
        Dim oPath As Drawing2D.GraphicsPath

        Dim iX As Integer
        Dim iY As Integer

        iHeight = Height
        iWidth = Width
        iX = 0
        iY = 0
        ' The corner arcs use iRadius as their bounding box size, so each corner spans a quarter
        ' of the height. For example, Height 42 gives 42 / 4 = 10.5, which the Integer assignment
        ' rounds to even, 10.
        iRadius = iHeight / 4

        oPath = New System.Drawing.Drawing2D.GraphicsPath
        oGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Top.
        oPath.AddLine(iX + iRadius, iY, iX + iWidth - iRadius, iY)

        ' Upper-right corner.
        oPath.AddArc(iX + iWidth - iRadius, iY, iRadius, iRadius, 270, 90)

        ' Right side.
        oPath.AddLine(iX + iWidth, iY + iRadius, iX + iWidth, iY + iHeight - iRadius)

        ' Lower-right corner.
        oPath.AddArc(iX + iWidth - iRadius, iY + iHeight - iRadius, _
           iRadius, iRadius, 0, 90)

        ' Bottom.
        oPath.AddLine(iX + iWidth - iRadius, iY + iHeight, iX + iRadius, iY + iHeight)

        ' Lower-left corner.
        oPath.AddArc(iX, iY + iHeight - iRadius, iRadius, iRadius, 90, 90)

        ' Left side.
        oPath.AddLine(iX, iY + iHeight - iRadius, iX, iY + iRadius)

        ' Upper-left corner.
        oPath.AddArc(iX, iY, iRadius, iRadius, 180, 90)

        ' Finish the path.
        oPath.CloseFigure()

        ' Draw the path.
        oGraphics.FillPath(oBrush, oPath)
        oPath.Dispose()

    End Sub


End Class
