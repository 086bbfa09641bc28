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
                      IO.File.WriteAllText("/tmp/scratch/show.txt", String.Join(",", DirectCast(oChart.SeriesCollection(1), Microsoft.Office.Interop.Graph.Series).Values) & vbLf & oPoll.Tags("Results"))
                      oHost.App.SlideShowWindows(1).View.Next()
                      Assert.Equal(4, oHost.App.SlideShowWindows(1).View.Slide.SlideIndex)
                      oHost.App.SlideShowWindows(1).View.Exit()
                  End Sub)
    End Sub
End Class
