''' <summary>
''' A panel that paints through a double buffer and repaints on resize, for charts drawn in its
''' Paint event.
''' </summary>
Public Class TTDoubleBufferedPanel
    Inherits Panel

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

End Class
