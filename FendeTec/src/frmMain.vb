' Captures one bitmap of the whole desktop across all monitors. The union of all screen bounds
' gives the bitmap size, and the smallest left and top give the point where copying starts. The
' returned bitmap is not disposed here, so the caller owns it; any exception yields Nothing
' instead.
Imports System.Drawing.Text

Partial Class frmMain

#Region "Screenshots"
    Public Function GetScreenShot() As Drawing.Bitmap
        Try
            ' A union with this initial empty rectangle also covers the point (0,0), which lies
            ' inside the primary screen's bounds anyway.
            Dim screenBounds As Rectangle = Rectangle.Empty
            Dim screens As Screen() = Screen.AllScreens
            ' Start with the largest possible value to guarantee it is less
            ' for any screen
            Dim topLeftX As Integer = Integer.MaxValue
            Dim topLeftY As Integer = Integer.MaxValue

            For Each curScreen As Screen In Screen.AllScreens
                screenBounds = Rectangle.Union(screenBounds, curScreen.Bounds)

                ' Example: monitors at (-1920,0,1920,1080) and (0,0,2560,1440) give a union 4480
                ' wide and 1440 high, with the top-left at (-1920,0).
                If curScreen.Bounds.Left < topLeftX Then
                    topLeftX = curScreen.Bounds.Left
                End If

                If curScreen.Bounds.Top < topLeftY Then
                    topLeftY = curScreen.Bounds.Top
                End If
            Next

            'end screen space stuff

            Dim windowSize As New System.Drawing.Size
            Dim fullScreenshot As Bitmap

            windowSize.Width = screenBounds.Width
            windowSize.Height = screenBounds.Height

            fullScreenshot = New Bitmap(screenBounds.Width, screenBounds.Height)

            'using the Graphics object.
            Using g As Graphics = Graphics.FromImage(fullScreenshot)
                ' Copies the desktop area starting at the top-left corner into the bitmap's
                ' origin, so monitors at negative coordinates are included.
                g.CopyFromScreen(topLeftX, topLeftY, 0, 0, windowSize, CopyPixelOperation.SourceCopy)
            End Using
            Return fullScreenshot

        Catch ex As Exception
            ' Any failure returns Nothing, so callers must check before using the result.
            Return Nothing
        End Try
    End Function

#End Region


End Class
