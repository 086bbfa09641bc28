Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
''' <summary>
''' PUTS A HALF-TRANSPARENT OVAL SPEECH-BUBBLE CALLOUT CARRYING THE CONFIGURED PROMPT MESSAGE ON A
''' SLIDE, CENTRED NEAR ITS BOTTOM EDGE. ADDOBJECT LETS THE BASE CLASS RUN FIRST, THEN CREATES THE
''' 150 X 75 CALLOUT, NAMES AND TAGS IT, PLACES IT FROM THE ACTIVE PRESENTATION'S PAGE SIZE AND
''' STYLES ITS TEXT IN 24-POINT NON-BOLD TYPE. FORMATOBJECT ONLY CALLS THE BASE.
''' </summary>
Public Class TPPromptSpeech
    Inherits TPPrompts

#Region "Properties"
    Public Overrides ReadOnly Property PromptType() As TPPromptType
        Get
            Return TPPromptType.Speech
        End Get
    End Property
#End Region

#Region "Methods"
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        ' MUST RUN BEFORE THE NEW SHAPE IS NAMED TPPROMPT, OR THE NEW SHAPE WOULD BE DELETED TOO.
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        ' STARTS AT -1000, -1000, OFF THE SLIDE, AND IS MOVED ONCE THE SLIDE SIZE IS READ.
        Dim oPromptShape As PowerPoint.Shape = oSlide.Shapes.AddShape( _
           MsoAutoShapeType.msoShapeOvalCallout, -1000, -1000, 150, 75)

        oPromptShape.Name = "TPPrompt"
        oPromptShape.Tags.Add("Type", PromptType)
        ' ONLY THE FILL IS CHANGED; THE OUTLINE KEEPS WHAT A NEW SHAPE GETS BY DEFAULT.
        oPromptShape.Fill.Transparency = 0.5

        ' CENTRED, 15 POINTS ABOVE THE BOTTOM. E.G. ON A 720 X 540 SLIDE: LEFT 285, TOP 450.
        oPromptShape.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oPromptShape.Height - 15
        oPromptShape.Left = (Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2) - (oPromptShape.Width / 2)
        ' THE MESSAGE COMES FROM SHARED SETTINGS AND IS READ ONCE, WHEN THE SHAPE IS BUILT.
        oPromptShape.TextFrame.TextRange.Text = ControlModule.g_oSettings.PromptMessage
        oPromptShape.TextFrame.TextRange.Font.Name = "Impact"
        oPromptShape.TextFrame.TextRange.Font.Size = 24
        oPromptShape.TextFrame.TextRange.Font.Bold = False
        oPromptShape.TextFrame.TextRange.Font.Color.SchemeColor = 2
        oPromptShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = 0
        ' AUTOSIZE OFF KEEPS THE 150 X 75 SIZE USED FOR THE CENTRING ABOVE.
        oPromptShape.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeNone
        oPromptShape.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = 2

        ' BOTH ANCHORS CENTRED PUT THE TEXT BLOCK IN THE MIDDLE OF THE BUBBLE.
        oPromptShape.TextFrame.VerticalAnchor = Microsoft.Office.Core.MsoVerticalAnchor.msoAnchorMiddle
        oPromptShape.TextFrame.HorizontalAnchor = Microsoft.Office.Core.MsoHorizontalAnchor.msoAnchorCenter
    End Sub
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub
#End Region
End Class
