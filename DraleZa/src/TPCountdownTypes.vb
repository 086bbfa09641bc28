' Four countdown styles, each a subclass of TPCountdownTimer, build the countdown graphic on a
' PowerPoint slide when AddObject is called. Each AddObject runs the base AddObject first, then
' draws a background shape and a textbox showing g_oSettings.DefaultCountdownTime. It groups them
' under the name "TPCountdown", tags the group with the style, the seconds and the sound, and pins
' it 10 points from the bottom-right corner of the active presentation's slide. FormatObject and
' StartCountdownTimer only pass through to the base class, so each style differs only in the
' shapes it draws.
Option Explicit On

Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Clock style: a filled shape, a red time label prefixed with a colon, and a thick line, all
''' grouped together.
''' </summary>
Public Class TPCountdownClock
    Inherits TPCountdownTimer

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The same enum value is written into the group's "Type" tag, so the property and the tag
    ''' agree for each style.
    ''' </summary>
    Public Overrides ReadOnly Property CountdownType() As TPCountdownTimer.TPCountdownType
        Get
            Return TPCountdownTimer.TPCountdownType.Clock
        End Get
    End Property
    ''' <summary>
    ''' The base AddObject runs before any shapes are added. The shapes are then created, named,
    ''' grouped, tagged, placed and released in that order, because the grouping step finds its
    ''' members by the names set here.
    ''' </summary>
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
        Dim oShape As PowerPoint.Shape
        Dim oShapeText As PowerPoint.Shape
        Dim oShapeLine As PowerPoint.Shape
        ' New shapes start at -1000,-1000, off the visible slide. The Top and Left set next only
        ' fix where each member sits relative to the others, since the whole group is moved to the
        ' corner afterwards.
        oShape = oSlide.Shapes.AddShape(14, -1000, -1000, 100, 50)
        oShape.name = "CountdownShape"
        oShape.Top = 460
        oShape.Left = 605

        oShape.Fill.Solid()
        oShape.Fill.ForeColor.RGB = RGB(51, 51, 51)
        oShape.Line.Visible = True
        oShape.Line.ForeColor.SchemeColor = 2
        oShape.Line.BackColor.RGB = RGB(255, 255, 255)

        'Create Text Box
        oShapeText = oSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -1000, -1000, 200, 50)
        oShapeText.name = "CountdownText"
        'Put the shape Text in the shape
        oShapeText.TextFrame.TextRange.ParagraphFormat.Bullet.Type = 0
        ' Turning autosize off keeps the fixed Height and Width set below, rather than letting the
        ' box shrink to fit the text.
        oShapeText.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeNone
        oShapeText.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = 2
        oShapeText.TextFrame.TextRange.Font.Name = "Tahoma"
        oShapeText.TextFrame.TextRange.Font.Bold = True
        oShapeText.TextFrame.TextRange.Font.Size = 24
        ' The label is a colon followed by the seconds, so a default of 30 reads ":30". Unlike the
        ' other styles, the font size here stays at 24 whatever the number of digits.
        oShapeText.TextFrame.TextRange.Text = ":" & g_oSettings.DefaultCountdownTime
        oShapeText.TextFrame.VerticalAnchor = 3
        oShapeText.TextFrame.HorizontalAnchor = 2
        oShapeText.TextFrame.TextRange.Font.Color.RGB = RGB(255, 0, 0)
        oShapeText.Line.Visible = True
        oShapeText.Line.ForeColor.RGB = RGB(0, 0, 0)
        oShapeText.Line.BackColor.RGB = RGB(255, 255, 255)
        'Size and positioning
        oShapeText.Height = 30
        oShapeText.Width = 70
        oShapeText.Top = 476
        oShapeText.Left = 613

        'Add line
        oShapeLine = oSlide.Shapes.AddLine(630, 468, 670, 468)
        oShapeLine.name = "CountdownLine"
        oShapeLine.Line.Weight = 3
        ' The line's own reference can be released early because nothing below touches it
        ' directly; the group still contains it by name.
        Common.ReleaseCOMObjects(oShapeLine)

        'Group Everything together
        Dim oShapeGroup As PowerPoint.Shape = oSlide.Shapes.Range(New String() {"CountdownText", "CountdownShape", "CountdownLine"}).Group()
        oShapeGroup.name = "TPCountdown"
        ' The group stays hidden while its tags and final position are set, and is shown again
        ' only after the move.
        oShapeGroup.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

        'Add tags for Countdown Time and Countdown sound here
        oShapeGroup.Tags.Add("Type", CStr(TPCountdownTimer.TPCountdownType.Clock))
        ' CStr of the enum stores its numeric value as text, alongside the seconds and the sound
        ' name read from the global settings.
        oShapeGroup.Tags.Add("TPCountdownSeconds", CStr(g_oSettings.DefaultCountdownTime))
        oShapeGroup.Tags.Add("TPCountdownSound", g_oSettings.CountdownSound)

        'Make sure it stays in the lower right hand corner
        oShapeGroup.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oShapeGroup.Height - 10
        oShapeGroup.Left = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - oShapeGroup.Width - 10
        oShapeGroup.Visible = True

        ' The group, shape and textbox references are released once they are no longer needed. The
        ' shapes themselves stay on the slide.
        Common.ReleaseCOMObjects(oShapeGroup)
        Common.ReleaseCOMObjects(oShape)
        Common.ReleaseCOMObjects(oShapeText)
    End Sub
    ''' <summary>
    ''' No style-specific formatting is added; the base class does all of it.
    ''' </summary>
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub
    Public Overrides Sub StartCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.StartCountdownTimer(oSlide, iTPSlideType)
    End Sub
End Class
''' <summary>
''' Gemstone style: a gradient-filled shape with the bare seconds centred over it.
''' </summary>
Public Class TPCountdownGemstone
    Inherits TPCountdownTimer

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides ReadOnly Property CountdownType() As TPCountdownTimer.TPCountdownType
        Get
            Return TPCountdownTimer.TPCountdownType.Gemstone
        End Get
    End Property
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
        Dim oShape As PowerPoint.Shape
        Dim oShapeText As PowerPoint.Shape
        Dim oShapeGroup As PowerPoint.Shape
        ' The shape and the textbox later get the same 66-wide box at 655,475, so the number sits
        ' directly on the shape.
        oShape = oSlide.Shapes.AddShape(9, -1000, -1000, 66, 48)
        oShape.name = "CountdownShape"
        oShape.Fill.ForeColor.SchemeColor = 6
        oShape.Fill.BackColor.SchemeColor = 1
        ' The gradient blends the two scheme colours set just above, so those colours must be
        ' assigned before this call.
        oShape.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientDiagonalUp, 1)
        oShape.Top = 475
        oShape.Left = 655


        oShapeText = oSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -1000, -1000, 200, 50)
        oShapeText.name = "CountdownText"

        'Put the shape Text in the shape
        oShapeText.TextFrame.TextRange.ParagraphFormat.Bullet.Type = 0
        oShapeText.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeNone
        oShapeText.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = 2
        oShapeText.TextFrame.TextRange.Font.Name = "Tahoma"
        oShapeText.TextFrame.TextRange.Font.Bold = True
        oShapeText.TextFrame.TextRange.Font.Color.SchemeColor = 2
        ' Three-digit times use a smaller font so they fit the 66-point width. For example, 100 is
        ' drawn at 20 points and 99 at 24.
        If g_oSettings.DefaultCountdownTime > 99 Then
            oShapeText.TextFrame.TextRange.Font.Size = 20
        Else
            oShapeText.TextFrame.TextRange.Font.Size = 24
        End If
        ' Only the number is shown here, with no colon, so 45 reads "45".
        oShapeText.TextFrame.TextRange.Text = CStr(g_oSettings.DefaultCountdownTime)

        oShapeText.Height = 50
        oShapeText.Width = 66
        oShapeText.Top = 475
        oShapeText.Left = 655
        oShapeText.TextFrame.VerticalAnchor = 3
        oShapeText.TextFrame.HorizontalAnchor = 2

        'Group Everything together
        oShapeGroup = oSlide.Shapes.Range(New String() {"CountdownText", "CountdownShape"}).Group()
        oShapeGroup.name = "TPCountdown"
        oShapeGroup.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

        'Add tags for Countdown Time and Countdown sound here
        oShapeGroup.Tags.Add("Type", CStr(TPCountdownTimer.TPCountdownType.Gemstone))
        oShapeGroup.Tags.Add("TPCountdownSeconds", CStr(g_oSettings.DefaultCountdownTime))
        oShapeGroup.Tags.Add("TPCountdownSound", g_oSettings.CountdownSound)

        'Make sure it stays in the lower right hand corner
        oShapeGroup.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oShapeGroup.Height - 10
        oShapeGroup.Left = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - oShapeGroup.Width - 10
        oShapeGroup.Visible = True

        Common.ReleaseCOMObjects(oShapeGroup)
        Common.ReleaseCOMObjects(oShape)
        Common.ReleaseCOMObjects(oShapeText)
    End Sub
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub
    Public Overrides Sub StartCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.StartCountdownTimer(oSlide, iTPSlideType)
    End Sub

End Class
''' <summary>
''' Letter style: a parchment-textured shape with a framed, half-transparent label in a blackletter
''' font.
''' </summary>
Public Class TPCountdownLetter
    Inherits TPCountdownTimer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property CountdownType() As TPCountdownTimer.TPCountdownType
        Get
            Return TPCountdownTimer.TPCountdownType.Letter
        End Get
    End Property

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
        Dim oShape As PowerPoint.Shape
        Dim oShapeText As PowerPoint.Shape
        Dim oShapeGroup As PowerPoint.Shape
        ' The shape is 85 by 65 at 610,450. The 55 by 40 label at 625,465 is inset 15 points from
        ' its top and left edges.
        oShape = oSlide.Shapes.AddShape(101, -1000, -1000, 85, 65)
        oShape.name = "CountdownShape"
        oShape.Fill.PresetTextured(Microsoft.Office.Core.MsoPresetTexture.msoTextureParchment)
        oShape.Top = 450
        oShape.Left = 610


        oShapeText = oSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -1000, -1000, 200, 50)
        oShapeText.name = "CountdownText"

        'Put the shape Text in the shape
        oShapeText.TextFrame.TextRange.ParagraphFormat.Bullet.Type = 0
        oShapeText.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeNone
        oShapeText.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = 2
        oShapeText.TextFrame.TextRange.Font.Name = "Old English Text MT"
        ' This style drops to 18 points for times above 99, so 120 shows at 18 and 60 at 24.
        If g_oSettings.DefaultCountdownTime > 99 Then
            oShapeText.TextFrame.TextRange.Font.Size = 18
        Else
            oShapeText.TextFrame.TextRange.Font.Size = 24
        End If
        oShapeText.TextFrame.TextRange.Text = CStr(g_oSettings.DefaultCountdownTime)

        oShapeText.Height = 40
        oShapeText.Width = 55
        oShapeText.Top = 465
        oShapeText.Left = 625
        ' A solid fill must be applied before Transparency is set. At 0.5, the parchment texture
        ' shows through the label.
        oShapeText.Fill.Solid()
        oShapeText.Fill.Transparency = 0.5
        oShapeText.Fill.ForeColor.SchemeColor = 1
        oShapeText.Line.Visible = True
        oShapeText.Line.ForeColor.SchemeColor = 2
        oShapeText.Line.BackColor.RGB = RGB(255, 255, 255)

        oShapeText.TextFrame.VerticalAnchor = 3
        oShapeText.TextFrame.HorizontalAnchor = 2

        'Group Everything together
        oShapeGroup = oSlide.Shapes.Range(New String() {"CountdownText", "CountdownShape"}).Group()
        oShapeGroup.name = "TPCountdown"
        oShapeGroup.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

        'Add tags for Countdown Time and Countdown sound here
        oShapeGroup.Tags.Add("Type", CStr(TPCountdownTimer.TPCountdownType.Letter))
        oShapeGroup.Tags.Add("TPCountdownSeconds", CStr(g_oSettings.DefaultCountdownTime))
        oShapeGroup.Tags.Add("TPCountdownSound", g_oSettings.CountdownSound)

        'Make sure it stays in the lower right hand corner
        oShapeGroup.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oShapeGroup.Height - 10
        oShapeGroup.Left = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - oShapeGroup.Width - 10
        oShapeGroup.Visible = True

        Common.ReleaseCOMObjects(oShapeGroup)
        Common.ReleaseCOMObjects(oShape)
        Common.ReleaseCOMObjects(oShapeText)
    End Sub
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub
    Public Overrides Sub StartCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.StartCountdownTimer(oSlide, iTPSlideType)
    End Sub
End Class
''' <summary>
''' Square style: a plain shape with a bold number laid over it in an identical 50 by 50 box.
''' </summary>
Public Class TPCountdownSquare
    Inherits TPCountdownTimer

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides ReadOnly Property CountdownType() As TPCountdownTimer.TPCountdownType
        Get
            Return TPCountdownTimer.TPCountdownType.Square
        End Get
    End Property
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
        Dim oShape As PowerPoint.Shape
        Dim oShapeText As PowerPoint.Shape
        Dim oShapeGroup As PowerPoint.Shape
        ' The shape keeps its default fill and line; only its size and position are set.
        oShape = oSlide.Shapes.AddShape(15, -1000, -1000, 50, 50)
        oShape.name = "CountdownShape"
        oShape.Top = 475
        oShape.Left = 655


        oShapeText = oSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -1000, -1000, 200, 50)
        oShapeText.name = "CountdownText"
        oShapeText.TextFrame.TextRange.ParagraphFormat.Bullet.Type = 0
        oShapeText.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeNone
        oShapeText.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = 2
        oShapeText.TextFrame.TextRange.Font.Name = "Tahoma"
        oShapeText.TextFrame.TextRange.Font.Bold = True
        ' As in the Letter style, times above 99 use 18 points so three digits fit the
        ' 50-point-wide box.
        If g_oSettings.DefaultCountdownTime > 99 Then
            oShapeText.TextFrame.TextRange.Font.Size = 18
        Else
            oShapeText.TextFrame.TextRange.Font.Size = 24
        End If
        oShapeText.TextFrame.TextRange.Text = CStr(g_oSettings.DefaultCountdownTime)

        ' The textbox takes the same size and position as the shape, so anchoring the text centres
        ' it on the square.
        oShapeText.Height = 50
        oShapeText.Width = 50
        oShapeText.Top = 475
        oShapeText.Left = 655
        oShapeText.TextFrame.VerticalAnchor = 3
        oShapeText.TextFrame.HorizontalAnchor = 2

        'Group Everything together
        oShapeGroup = oSlide.Shapes.Range(New String() {"CountdownText", "CountdownShape"}).Group()
        oShapeGroup.name = "TPCountdown"
        oShapeGroup.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

        'Add tags for Countdown Time and Countdown sound here
        oShapeGroup.Tags.Add("Type", CStr(TPCountdownTimer.TPCountdownType.Square))
        oShapeGroup.Tags.Add("TPCountdownSeconds", CStr(g_oSettings.DefaultCountdownTime))
        oShapeGroup.Tags.Add("TPCountdownSound", g_oSettings.CountdownSound)

        'Make sure it stays in the lower right hand corner
        oShapeGroup.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oShapeGroup.Height - 10
        oShapeGroup.Left = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - oShapeGroup.Width - 10
        oShapeGroup.Visible = True

        ' The references are released only after the group has been shown, so every COM call above
        ' still has a live object.
        Common.ReleaseCOMObjects(oShapeGroup)
        Common.ReleaseCOMObjects(oShape)
        Common.ReleaseCOMObjects(oShapeText)
    End Sub
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub
    ''' <summary>
    ''' The timer runs entirely in the base class, which receives the slide and slide type
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub StartCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.StartCountdownTimer(oSlide, iTPSlideType)
    End Sub
End Class
