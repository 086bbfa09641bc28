' Paints a label with a horizontal line at half the control's height, running from just past the
' measured text to the right edge. The line is drawn solid in ForeColor or fades from ForeColor to
' transparent. Both appearance setters repaint at once.
Imports System.Drawing.Drawing2D

Public Class TTTitleSeparator
    Inherits TTLabel

    Private _LineThickness As Double = 1.0
    <System.ComponentModel.Category("Appearance"), _
        System.ComponentModel.DefaultValue(1), _
        System.ComponentModel.Description("Defines the thickness of the line that follows the title. Valid values between 0 and 20.")> _
    Public Property LineThickness() As Double
        Get
            Return _LineThickness
        End Get
        Set(ByVal Value As Double)
            ' Only values above 0 and up to 20 are kept; anything else, including 0, is ignored
            ' without a repaint.
            If Value > 0 AndAlso Value <= 20 Then
                _LineThickness = Value
                Me.Refresh()
            End If
        End Set
    End Property

    Private _Gradient As Boolean = False
    <System.ComponentModel.Description("Defines whether the control is drawn with a solid line or a gradient."), System.ComponentModel.DefaultValue(False), System.ComponentModel.Category("Appearance")> Public Property Gradient() As Boolean
        Get
            Return _Gradient
        End Get
        Set(ByVal Value As Boolean)
            _Gradient = Value
            Me.Refresh()
        End Set
    End Property

    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Forced on each paint, so a back colour or alignment set in the designer or by
        ' StyleControl is overridden.
        Me.BackColor = Color.Transparent
        Me.TextAlign = ContentAlignment.MiddleLeft

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim lineColor As Color = TTStyle.DarkenColor(TTStyle.GetInstance.FormBackColor, 10)
        Dim shadingColor As Color = TTStyle.DarkenColor(TTStyle.GetInstance.FormBackColor, 25)
        Dim highlightColor As Color = TTStyle.LightenColor(TTStyle.GetInstance.FormBackColor, 25)
        Dim innerHighlightColor As Color = TTStyle.LightenColor(TTStyle.GetInstance.FormBackColor, 60)

        MyBase.OnPaintBackground(e)

        'Text size
        Dim textSize As SizeF = e.Graphics.MeasureString(Me.Text, Me.Font)

        'The two points that define the line
        Dim offset1 As Integer = 3
        Dim offset2 As Integer = 0
        ' offset2 fills the rest of the width, so PointB.X lands at about Me.Width. Width 200 and
        ' text 57.4 give offset2 = CInt(139.6) = 140 and a line from 60.4 to 200.4. Text wider
        ' than the control makes offset2 negative, and the line then runs leftward.
        offset2 = CInt(Me.Width - textSize.Width - offset1)
        Dim PointA As New Drawing.PointF(textSize.Width + offset1, Me.Height / 2)
        Dim PointB As New Drawing.PointF(PointA.X + offset2, PointA.Y)

        If Not _Gradient Then
            Dim pen As New Pen(ForeColor)
            pen.Width = CSng(_LineThickness)
            e.Graphics.DrawLine(pen, PointA, PointB)
            pen.Dispose()
        Else
            ' A gradient needs two distinct points, so a zero-length line is skipped.
            If PointA = PointB Then Return
            Dim linearGradient As New LinearGradientBrush(PointA, PointB, ForeColor, Color.Transparent)
            Dim pen As New Pen(linearGradient)
            pen.Width = CSng(_LineThickness)
            e.Graphics.DrawLine(pen, PointA, PointB)
            pen.Dispose()
            linearGradient.Dispose()
        End If
    End Sub

End Class
