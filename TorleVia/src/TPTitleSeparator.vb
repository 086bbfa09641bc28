' Draws a title label followed by a horizontal line at mid-height that fills the rest of the
' control's width, either solid in the fore color or fading to transparent. The line is drawn
' while the background is painted, so it sits beneath the label's own text drawing. Changing the
' thickness or the gradient setting repaints the control immediately.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class TPTitleSeparator
    Inherits TorleVia.TPLabel

    Private _LineThickness As Double = 1
    Private _Gradient As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    <Category("Appearance"), _
      DefaultValue(1), _
      Description("Defines the thickness of the line that follows the title. Valid values between 0 and 20.")> _
    Public Property LineThickness() As Double
        Get
            Return _LineThickness
        End Get
        Set(ByVal value As Double)
            ' Values above 0 and up to 20 are stored; 0, negatives and anything larger are
            ' silently ignored.
            If value > 0 AndAlso value <= 20 Then
                _LineThickness = value
                Me.Refresh()
            End If
        End Set
    End Property

    <DefaultValue(False), _
      Category("Appearance"), _
      Description("Defines whether the control is drawn with a solid line or a gradient.")> _
    Public Property Gradient() As Boolean
        Get
            Return _Gradient
        End Get
        Set(ByVal value As Boolean)
            _Gradient = value
            Me.Refresh()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Background and alignment are forced on every paint, overriding whatever was set
        ' elsewhere.
        Me.BackColor = Color.Transparent
        TextAlign = ContentAlignment.MiddleLeft
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim darkColor As Color = TPStyle.DarkenColor(TPStyle.GetInstance().FormBackColor, 10)
        Dim darkerColor As Color = TPStyle.DarkenColor(TPStyle.GetInstance().FormBackColor, 25)
        Dim linePen As Pen
        Dim endPoint As PointF
        Dim lightColor As Color = TPStyle.LightenColor(TPStyle.GetInstance().FormBackColor, 25)
        Dim lighterColor As Color = TPStyle.LightenColor(TPStyle.GetInstance().FormBackColor, 60)
        MyBase.OnPaintBackground(e)
        Dim startPoint As PointF
        Dim textSize As SizeF = e.Graphics.MeasureString(Text, Me.Font)
        Dim spacing As Object = 3
        Dim lineLength As Object = 0
        ' The line starts 3 pixels after the measured text and always ends at the right edge. For
        ' example, with Width 200 and text 60 wide, it starts at 63, is 137 long and ends at 200.
        lineLength = (Me.Width - textSize.Width) - spacing
        startPoint = New PointF(textSize.Width + spacing, Me.Height / 2)
        endPoint = New PointF(startPoint.X + lineLength, startPoint.Y)

        If Not _Gradient Then
            linePen = New Pen(Me.ForeColor)
            linePen.Width = CSng(_LineThickness)
            e.Graphics.DrawLine(linePen, startPoint, endPoint)
            linePen.Dispose()
        Else
            ' The gradient runs from ForeColor just after the text to fully transparent at the
            ' right edge.
            Dim gradientBrush As New LinearGradientBrush(startPoint, endPoint, Me.ForeColor, Color.Transparent)
            linePen = New Pen(gradientBrush)
            linePen.Width = CSng(_LineThickness)
            e.Graphics.DrawLine(linePen, startPoint, endPoint)
            linePen.Dispose()
            gradientBrush.Dispose()
        End If
    End Sub

End Class
