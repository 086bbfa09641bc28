Imports System.Drawing.Drawing2D

Public Class FauxPanel
    Inherits Panel


        ''' <summary>
        ''' Constructor.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Draw a gradient and border.
        ''' </summary>
        ''' <param name="e">A PaintEventArgs that contains the event data.</param>
        ''' <remarks>
        ''' </remarks>
        Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
            ' Fills top to bottom from light grey to darker grey, then draws a one-pixel border on
            ' the top and bottom edges only. The left and right edges are set to None. A gradient
            ' brush cannot be built on an empty rectangle, so a zero-size panel paints nothing.
            If Me.ClientRectangle.Width <= 0 OrElse Me.ClientRectangle.Height <= 0 Then Exit Sub
            With e
                ' Draw the gradient background.
                Dim brush As New LinearGradientBrush(Me.ClientRectangle, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 179, 179, 179), LinearGradientMode.Vertical)
                .Graphics.FillRectangle(brush, Me.ClientRectangle)

                ' Draw the orign border.
                ControlPaint.DrawBorder(.Graphics, Me.ClientRectangle, Color.Transparent, 0, ButtonBorderStyle.None, Color.FromArgb(169, 169, 169), 1, ButtonBorderStyle.Solid, Color.Transparent, 0, ButtonBorderStyle.None, Color.FromArgb(147, 147, 147), 1, ButtonBorderStyle.Solid)

                ' A new brush is created on every paint, so it is disposed every time.
                brush.Dispose()
            End With
        End Sub


End Class
