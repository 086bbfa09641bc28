' The host's part for the PowerPoint add-in (009), and no more: it creates the stand-in PowerPoint with a new
' presentation, loads DraleZa.Connect the way PowerPoint loads a COM add-in (OnConnection, GetCustomUI, OnLoad,
' OnStartupComplete, which starts the core DraleZa.exe from the add-in's folder), then does what its arguments say,
' in order (an exception that the add-in's callback or handler throws is reported, and the host goes on, as
' PowerPoint does), and ends with OnBeginShutdown:
'   press:ID[=INDEX]  presses the ribbon control ID: calls the onAction callback the ribbon XML names for it
'                     (a drop-down gets item INDEX and its id: the static <item>'s, or what getItemID gives)
'   click:CAPTION     right-clicks the selection and clicks the command-bar control CAPTION on the context menu
'   select:N          selects slide N (SlideSelectionChanged)
'   picture:FILE      inserts the picture FILE into the slide shown, centred, and selects it (Insert > Picture)
'   show              starts the slide show (SlideShowBegin, SlideShowNextSlide)
'   next              clicks on in the slide show (SlideShowNextClick/OnNext/NextBuild or SlideShowNextSlide)
'   end               ends the slide show (SlideShowEnd)
'   wait:N            lets the message loop run N seconds (the core's responses arrive meanwhile)
'   save:FILE         saves the presentation as FILE (PresentationBeforeSave, PresentationSave)
'   print             prints the presentation's slides, shapes, text and tags
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Module Program

    <STAThread()>
    Function Main(ByVal args() As String) As Integer
        ' PowerPoint's message loop outlives an exception in a window's message (Mono's would end it and close every window).
        AddHandler Application.ThreadException, Sub(s, e) Console.Error.WriteLine("Window message: " & e.Exception.Message)
        Dim oApp As New PowerPoint.Application
        oApp.Presentations.Add(MsoTriState.msoTrue)

        ' PowerPoint's list of COM add-ins holds this one, connected.
        Dim tConnect As Type = GetType(DraleZa.Connect)
        Dim oAddIn As COMAddIn = oApp.COMAddIns.Add("_DraleZa5.Connect", "{" & tConnect.GUID.ToString().ToUpperInvariant() & "}", True)
        Dim oConnect As New DraleZa.Connect
        oAddIn.Object = oConnect
        Dim aCustom As Array = New Object() {}

        oConnect.OnConnection(oApp, Extensibility.ext_ConnectMode.ext_cm_Startup, oAddIn, aCustom)
        Dim sRibbon As String = oConnect.GetCustomUI("Microsoft.PowerPoint.Presentation")
        Dim oRibbon As New RibbonUI
        oConnect.OnLoad(oRibbon)
        oConnect.OnStartupComplete(aCustom)
        Console.WriteLine("Add-in loaded: ribbon tab " & oRibbon.ActiveTab & ", " & XDocument.Parse(sRibbon).Descendants().Count() & " ribbon elements")
        Pump()

        For Each sArg As String In args
            Dim sAction As String = sArg.Split(":"c)(0).ToLowerInvariant()
            Dim sValue As String = If(sArg.Contains(":"), sArg.Substring(sArg.IndexOf(":"c) + 1), "")
            Console.WriteLine("> " & sArg)
            Try
                Select Case sAction
                    Case "press" : Press(oConnect, sRibbon, sValue)
                    Case "click" : Click(oApp, sValue)
                    Case "select" : oApp.ActivePresentation.Slides(CInt(sValue)).Select()
                    Case "picture" : Picture(oApp, sValue)
                    Case "show" : oApp.ActivePresentation.SlideShowSettings.Run()
                    Case "next" : oApp.SlideShowWindows(1).View.Next()
                    Case "end" : oApp.SlideShowWindows(1).View.Exit()
                    Case "wait" : Pump(CInt(sValue) * 1000)
                    Case "save"
                        oApp.ActivePresentation.FullName = IO.Path.GetFullPath(sValue)
                        oApp.ActivePresentation.Save()
                    Case "print" : Print(oApp)
                    Case Else : Console.WriteLine("Unknown action: " & sArg)
                End Select
            Catch ex As Exception
                Dim oError As Exception = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
                Console.WriteLine(sArg & " failed, and the host goes on: " & oError.GetType().Name & ": " & oError.Message)
            End Try
            Pump()
        Next

        oConnect.OnBeginShutdown(aCustom)
        oConnect.OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_HostShutdown, aCustom)
        Return 0
    End Function

    ''' <summary>Lets the add-in's windows, timers and pipe messages run for a moment, as PowerPoint's message loop would.</summary>
    Private Sub Pump(Optional ByVal iMs As Integer = 300)
        Dim dEnd As Date = Now.AddMilliseconds(iMs)
        Do While Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Calls the onAction callback that the ribbon XML names for control sId.</summary>
    Private Sub Press(ByVal oConnect As Object, ByVal sRibbon As String, ByVal sControl As String)
        Dim sId As String = sControl.Split("="c)(0)
        Dim oElement As XElement = XDocument.Parse(sRibbon).Descendants().FirstOrDefault(Function(x) CStr(x.Attribute("id")) = sId)
        If oElement Is Nothing OrElse oElement.Attribute("onAction") Is Nothing Then
            Console.WriteLine("No ribbon control with an action: " & sId)
            Exit Sub
        End If
        Dim oMethod As MethodInfo = oConnect.GetType().GetMethod(CStr(oElement.Attribute("onAction")))
        Dim oControl As New RibbonControl(sId, CStr(oElement.Attribute("tag")))
        If oMethod.GetParameters().Length = 3 Then
            Dim iIndex As Integer = If(sControl.Contains("="), CInt(sControl.Split("="c)(1)), 0)
            ' The chosen item's own id: a static <item id=...>, or what the getItemID callback gives for the index.
            Dim oItem As XElement = oElement.Elements().Where(Function(x) x.Name.LocalName = "item").ElementAtOrDefault(iIndex)
            Dim sItemId As String = If(oItem IsNot Nothing, CStr(oItem.Attribute("id")),
                CStr(oConnect.GetType().GetMethod(CStr(oElement.Attribute("getItemID"))).Invoke(oConnect, New Object() {oControl, iIndex})))
            oMethod.Invoke(oConnect, New Object() {oControl, sItemId, iIndex})
        Else
            oMethod.Invoke(oConnect, New Object() {oControl})
        End If
    End Sub

    ''' <summary>Right-clicks the selection (WindowBeforeRightClick) and clicks the control sCaption on the command bars' menus.</summary>
    Private Sub Click(ByVal oApp As PowerPoint.Application, ByVal sCaption As String)
        If oApp.RightClick() Then Exit Sub
        Dim oControl As CommandBarControl = oApp.CommandBars.Cast(Of CommandBar)().SelectMany(Function(b) b.Controls.Cast(Of CommandBarControl)()).
            FirstOrDefault(Function(c) c.Caption = sCaption AndAlso c.Visible)
        If oControl Is Nothing Then
            Console.WriteLine("No command-bar control shown: " & sCaption)
        Else
            oControl.Execute()
        End If
    End Sub

    ''' <summary>Inserts the picture sFile into the slide shown in the window, centred on it, and selects it, as Insert > Picture does.</summary>
    Private Sub Picture(ByVal oApp As PowerPoint.Application, ByVal sFile As String)
        Dim oSlide As PowerPoint.Slide = CType(oApp.ActiveWindow.View.Slide, PowerPoint.Slide)
        Dim oShape As PowerPoint.Shape = oSlide.Shapes.AddPicture(IO.Path.GetFullPath(sFile), MsoTriState.msoFalse, MsoTriState.msoTrue, 0, 0)
        oShape.Left = (oApp.ActivePresentation.PageSetup.SlideWidth - oShape.Width) / 2
        oShape.Top = (oApp.ActivePresentation.PageSetup.SlideHeight - oShape.Height) / 2
        oShape.Select()
    End Sub

    Private Sub Print(ByVal oApp As PowerPoint.Application)
        Dim oPres As PowerPoint.Presentation = oApp.ActivePresentation
        Console.WriteLine("Presentation " & oPres.Name & Tags(oPres.Tags))
        For Each oSlide As PowerPoint.Slide In oPres.Slides
            Console.WriteLine("Slide " & oSlide.SlideIndex & Tags(oSlide.Tags))
            For Each oShape As PowerPoint.Shape In oSlide.Shapes
                PrintShape(oShape, "  ")
            Next
        Next
    End Sub

    Private Sub PrintShape(ByVal oShape As PowerPoint.Shape, ByVal sIndent As String)
        Console.WriteLine(sIndent & "Shape " & oShape.Name & " (" & oShape.Type.ToString() & ")" & Tags(oShape.Tags))
        If oShape.HasTextFrame = MsoTriState.msoTrue AndAlso oShape.TextFrame.HasText = MsoTriState.msoTrue Then
            Console.WriteLine(sIndent & "  Text: " & oShape.TextFrame.TextRange.Text.Replace(vbCr, " | "))
        End If
        If oShape.Type = MsoShapeType.msoGroup Then
            For Each oMember As PowerPoint.Shape In oShape.GroupItems
                PrintShape(oMember, sIndent & "  ")
            Next
        End If
    End Sub

    Private Function Tags(ByVal oTags As PowerPoint.Tags) As String
        Dim s As String = ""
        For i As Integer = 1 To oTags.Count
            Dim sValue As String = oTags.Value(i)
            If sValue.Length > 60 Then sValue = sValue.Substring(0, 60) & "..."
            s &= " " & oTags.Name(i) & "=" & sValue
        Next
        Return If(s = "", "", " [" & s.Trim() & "]")
    End Function

End Module
