' Paints a tab control through an off-screen bitmap. OnPaint briefly turns UserPaint off, renders
' the control into the buffer with DrawToBitmap, and copies the buffer to the screen in one call.
' The buffer is replaced on each resize and is created on first paint if no resize has happened.
Imports System.Windows.Forms
Public Class TTDoubleBufferedTabControl
    Inherits TabControl

    Dim buffer As Bitmap

    Public Sub New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
        Me.SetStyle(ControlStyles.UserPaint, False)
        MyBase.OnPaint(pevent)

        ' Rendering always starts at the top and covers the full width, down to the clip height
        ' plus 3, e.g. a clip 20 high renders rows 0 to 22.
        Dim r As Rectangle = pevent.ClipRectangle
        r.Height = r.Height + 3
        If buffer Is Nothing Then
            buffer = New Bitmap(Me.Width, Me.Height)
        End If
        Using g As Graphics = Graphics.FromImage(buffer)
            g.Clear(SystemColors.Control)
        End Using
        If r.Width > 0 Then
            If r.Height > 0 Then
                Me.DrawToBitmap(buffer, New Rectangle(0, 0, Me.Width, r.Height))
            End If
        End If

        pevent.Graphics.DrawImageUnscaled(buffer, 0, 0)
        Me.SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If Me.Width > 0 And Me.Height > 0 Then
            If buffer IsNot Nothing Then
                buffer.Dispose()
            End If
            buffer = New Bitmap(Me.Width, Me.Height)
        End If
    End Sub
End Class
