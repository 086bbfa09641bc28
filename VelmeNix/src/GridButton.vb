''' <summary>
''' Button that draws a left or right arrow in ForeColor over the normal button face and never takes
''' focus.
''' </summary>
Public Class GridButton
    Inherits Windows.Forms.Button

    Enum ImageType
        None = 0
        RightArrow = 1
        LeftArrow = 2
    End Enum

    Private eImageType As ImageType

    Public Sub New()

        'The standard .Net button sets the selection back to the "First tab order" when it
        'receives a mouse click. We don't want have this occur within our designer so we
        'set the Selectable property to False. This suppresses the behavior.

        'NOTE:  ITS IMPORTANT THAT TOP MOST OF ALL NEVER RECEIVE A MOUSE CLICK OR AN OPTION-BUTTON SELECTION
        'WILL RESET IT'S SELECTION BACK TO THE FIRST TAB-ORDER BUTTON EVERY TIME THE USER STARTS TO TAKE A QUESTION.
        SetStyle(ControlStyles.Selectable, False)

    End Sub

#Region " Public Properties "

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("Sets the image to appear on the button.")> _
    Public Property ButtonImage() As ImageType
        Get
            Return eImageType
        End Get
        Set(ByVal Value As ImageType)
            eImageType = Value
            ' Repaint now so the chosen arrow shows immediately.
            Refresh()
        End Set
    End Property

#End Region

#Region " Control Events "

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Anti-aliasing is set before the base paint, so the button face is drawn smoothed as well
        ' as the arrow.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' The arrow is drawn after the base paint so it sits on top of the face. None, or any
        ' value outside the enum, gets only the base paint.
        Select Case eImageType
            Case ImageType.LeftArrow
                MyBase.OnPaint(e)
                DrawArrow(e.Graphics)
            Case ImageType.RightArrow
                MyBase.OnPaint(e)
                DrawArrow(e.Graphics)
            Case Else
                MyBase.OnPaint(e)
        End Select
    End Sub

    Private Sub DrawArrow(ByRef oGraphics As Graphics)
        Dim oPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim oBrush As New SolidBrush(ForeColor)
        Dim oPoints() As PointF
        Dim oPoint1 As PointF
        Dim oPoint2 As PointF
        Dim oPoint3 As PointF

        If eImageType = ImageType.LeftArrow Then
            ' The shaft starts 2 px left of the head's base so the two shapes overlap with no gap.
            ' At 40x40 the shaft spans x 18..30 and y 15..25, and the head runs from a tip at
            ' (5,20) to a base at x 20, y 10..30.
            Dim oRectangle As New Rectangle(Width * 0.5 - 2, Height * 0.375, Width * 0.25 + 2, Height * 0.25)
            oPath.AddRectangle(oRectangle)
            oGraphics.FillPath(oBrush, oPath)

            oPath.Dispose()
            oPath = New System.Drawing.Drawing2D.GraphicsPath
            oPoint1 = New PointF(Width * 0.125, Height * 0.5)
            oPoint2 = New PointF(Width * 0.5, Height * 0.25)
            oPoint3 = New PointF(Width * 0.5, Height * 0.75)

            oPoints = New PointF(2) {}
            oPoints(0) = oPoint1
            oPoints(1) = oPoint2
            oPoints(2) = oPoint3
            oPath.AddPolygon(oPoints)

            oGraphics.FillPath(oBrush, oPath)
        ElseIf eImageType = ImageType.RightArrow Then
            ' At 40x40 the shaft spans x 8..20 and the head base is at x 18, a 2 px overlap. The
            ' tip is at (34,20).
            Dim oRectangle As New Rectangle(Width * 0.2, Height * 0.375, Width * 0.25 + 2, Height * 0.25)
            oPath.AddRectangle(oRectangle)
            oGraphics.FillPath(oBrush, oPath)

            oPath.Dispose()
            oPath = New System.Drawing.Drawing2D.GraphicsPath
            oPoint1 = New PointF(Width * 0.85, Height * 0.5)
            oPoint2 = New PointF(Width * 0.45, Height * 0.25)
            oPoint3 = New PointF(Width * 0.45, Height * 0.75)

            oPoints = New PointF(2) {}
            oPoints(0) = oPoint1
            oPoints(1) = oPoint2
            oPoints(2) = oPoint3
            oPath.AddPolygon(oPoints)

            oGraphics.FillPath(oBrush, oPath)
        End If
        oPath.Dispose()
        oBrush.Dispose()

    End Sub

#End Region

End Class
