Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Microsoft.Office.Core
Imports Xunit
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>The slide show and the dialogs, with the core (DraleZa.exe) on the other end of the pipe.</summary>
<Collection("AddIn")>
Public Class ShowTests
    Private ReadOnly oHost As LoadedAddIn

    Public Sub New(ByVal oFixture As LoadedAddIn)
        oHost = oFixture
    End Sub

    <Fact>
    Public Sub PollingInTheShowChartsTheResponsesAndBranches()
        Dim oPres As PowerPoint.Presentation = Nothing
        Dim oPoll As PowerPoint.Slide = Nothing
        oHost.Run(Sub()
                      ' Simulated responses, chosen on the ribbon's polling source list.
                      oHost.Connect.OnPollingSourceChange(New RibbonControl("PollingSource"), "PollingSource1", 1)
                      ' Participant lists chosen on the ribbon (PowerPoint hands the item's id from getItemID): Anonymous,
                      ' then Auto again for the poll; with no responses yet, no reset is asked for.
                      Dim oList As New RibbonControl("ParticipantList")
                      For Each i As Integer In {1, 0}
                          oHost.Connect.OnParticipantChange(oList, oHost.Connect.GetParticipantItemID(oList, i), i)
                          Assert.Equal(i, oHost.Connect.GetParticipantSelectedItemIndex(oList))
                      Next
                      ' A show of its own: a title, the question, a slide the rule skips and its target.
                      oPres = oHost.App.Presentations.Add(MsoTriState.msoTrue)
                      oPres.Slides.Add(1, PowerPoint.PpSlideLayout.ppLayoutTitle).Shapes(1).TextFrame.TextRange.Text = "Welcome"
                      oPres.Slides(1).Select()
                      oHost.Press("TrueFalse")
                      oPoll = oHost.Selected
                      oPres.Slides.Add(3, PowerPoint.PpSlideLayout.ppLayoutTitle)
                      oPres.Slides.Add(4, PowerPoint.PpSlideLayout.ppLayoutTitle)
                      ' Always true: the correct responses are at least 0; then go to slide 4.
                      oPoll.Tags.Add("Branches", "0,0,5,1,0,4,0,Always")
                      oPres.SlideShowSettings.Run()
                      oHost.App.SlideShowWindows(1).View.Next()
                      Assert.Equal(2, oHost.App.SlideShowWindows(1).View.Slide.SlideIndex)
                  End Sub)
        Assert.True(oHost.PumpUntil(Function() DraleZa.ControlModule.ResponseCount > 0, 20000), "no responses reached the add-in")
        oHost.Run(Sub() oHost.App.SlideShowWindows(1).View.Next())
        Assert.True(oHost.PumpUntil(Function() oPoll.Tags("HasResults") = "True", 10000), "no results came back")
        oHost.Run(Sub()
                      Dim oResults As New TTResults()
                      oResults.Load(oPoll.Tags("Results"))
                      Assert.True(oResults.Responses > 0)
                      Dim oChart As Microsoft.Office.Interop.Graph.Chart = CType(oPoll.Shapes("TPChart").OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)
                      ' The chart shows the polled results (percentages of the responses).
                      Assert.Equal(oResults.Results.Cast(Of TTResult).Select(Function(r) (r.Count / oResults.Responses).ToString("0%")),
                                   DirectCast(oChart.SeriesCollection(1), Microsoft.Office.Interop.Graph.Series).Values.Select(Function(o) CStr(o)))
                      ' The rule sends the show past slide 3.
                      oHost.App.SlideShowWindows(1).View.Next()
                      Assert.Equal(4, oHost.App.SlideShowWindows(1).View.Slide.SlideIndex)
                      oHost.App.SlideShowWindows(1).View.Exit()
                  End Sub)
    End Sub
    <Fact>
    Public Sub DialogsDelegatedToTheCoreOpenThere()
        ' Ribbon button, and the titles of the core's window it opens (a session with data first asks to save it).
        Dim aDialogs As String(,) = {{"Reports", "DraleZa Reports"}, {"Settings", "DraleZa Settings"}, {"Help", "DraleZa Help"},
            {"Standards", "Standards"}, {"CreateNewList", "Create Participant List"}, {"EditCurrentList", "Participant Editor"},
            {"LoadList", "Open"}, {"SaveButton", "DraleZa|Save As"}, {"Continue", "DraleZa|Open"}}
        oHost.Run(Sub() oHost.Press("MultipleChoice"))
        For k As Integer = 0 To aDialogs.GetUpperBound(0)
            Dim sId As String = aDialogs(k, 0)
            Dim sTitle As String = Nothing
            ' The add-in waits for the core's answer while the core shows its window.
            Dim oDone As Action = oHost.Start(Sub() oHost.Press(sId))
            Assert.True(oHost.PumpUntil(Function()
                                            sTitle = aDialogs(k, 1).Split("|"c).FirstOrDefault(Function(t) XWindows.Shown(t))
                                            Return sTitle IsNot Nothing
                                        End Function, 20000), aDialogs(k, 1) & " did not open in the core")
            ' Help opens beside the add-in: the core answers at once, so the add-in may have stopped waiting.
            If sId <> "Help" Then Assert.True(oHost.OnThread(Function() Application.OpenForms.OfType(Of DraleZa.frmTPActivity)().Any(Function(f) f.Visible)))
            ' The user closes it; the core answers and the add-in goes on.
            XWindows.Shown(sTitle, True)
            oDone()
        Next
        ' Once the add-in's wait for them is over, the settings pane takes input again.
        Assert.True(oHost.PumpUntil(Function() CType(oHost.Field("DraleZa.Common", "g_frmQuestionSettingsPane"), Form).Enabled, 5000))
    End Sub
    <Fact>
    Public Sub AResponsesOnlyChartsPollEndsOnTheClick()
        Dim oShown As DraleZa.TPPollingSlide = Nothing
        oHost.Run(Sub()
                      oHost.App.Presentations.Add(MsoTriState.msoTrue)
                      oHost.Press("TrueFalse")
                      oHost.Press("ResponsesOnly")
                      ' The show opens the poll; in PowerPoint 2010 each click redraws a Responses Only chart.
                      oHost.App.ActivePresentation.SlideShowSettings.Run()
                      oShown = CType(oHost.Field("DraleZa.TPSlides", "g_oCurrentShowTPSlide"), DraleZa.TPPollingSlide)
                  End Sub)
        Assert.True(oHost.PumpUntil(Function() oShown.IsPolling, 10000), "the poll did not open")
        oHost.Run(Sub() oHost.App.SlideShowWindows(1).View.Next())
        Assert.True(oHost.PumpUntil(Function() Not oShown.IsPolling, 10000), "the click did not end the poll")
        oHost.Run(Sub() oHost.App.SlideShowWindows(1).View.Exit())
    End Sub
    <Fact>
    Public Sub ResponseWareLoginOpensInTheCore()
        oHost.Run(Sub() oHost.Press("ResponseWare"))
        Assert.True(oHost.PumpUntil(Function() XWindows.Shown("ResponseWare"), 20000), "the ResponseWare login did not open in the core")
        XWindows.Shown("ResponseWare", True)
    End Sub
End Class
