Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Xunit
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>
''' Tests in the "AddIn" collection are not run in parallel with one another by xUnit, and each
''' receives the same collection fixture, so every test here works on whatever state earlier tests
''' left in it.
''' </summary>
<Collection("AddIn")>
Public Class AddInLoadTests

    Private ReadOnly oHost As LoadedAddIn

    Public Sub New(ByVal oFixture As LoadedAddIn)
        oHost = oFixture
    End Sub

    <Fact>
    Public Sub RibbonCallbacksAllExistOnConnect()
        ' Takes the value of every attribute whose local name starts with "on" or "get" anywhere
        ' in the ribbon XML, which is where callback names appear (onAction, getLabel and the
        ' like); Distinct makes a callback shared by several controls get checked only once.
        Dim oCallbacks = XDocument.Parse(oHost.RibbonXml).Descendants().SelectMany(Function(x) x.Attributes()).
            Where(Function(a) a.Name.LocalName.StartsWith("on") OrElse a.Name.LocalName.StartsWith("get")).Select(Function(a) a.Value).Distinct().ToList()
        ' Guards the check below: if the XML had no callbacks, an empty list of missing ones would
        ' pass without proving anything.
        Assert.True(oCallbacks.Count > 80)
        ' GetMethod with a name alone finds only public methods, so each callback name must match
        ' a public method of Connect.
        Dim oMissing = oCallbacks.Where(Function(s) GetType(DraleZa.Connect).GetMethod(s) Is Nothing).ToList()
        Assert.Empty(oMissing)
        ' After connecting, the add-in's own tab is the active one.
        Assert.Equal("DraleZa.Tab", oHost.Ribbon.ActiveTab)
    End Sub

    <Fact>
    Public Sub StartupStartsTheCoreConnectsThePipeAndCreatesTheSettingsPane()
        Assert.True(File.Exists(oHost.CoreFile), "DraleZa.exe (017) is not beside the add-in")
        ' The core's start arguments show that it was launched with "servermode".
        Dim oCore As Process = CType(oHost.Field("DraleZa.ControlModule", "oCoreProcess"), Process)
        Assert.NotNull(oCore)
        Assert.Equal("servermode", oCore.StartInfo.Arguments)
        Assert.True(oHost.PumpUntil(Function() CBool(oHost.Field("DraleZa.ControlModule", "bServerFound")), 30000), "the core never greeted the add-in over the pipe")
        Dim oPane As Form = oHost.Run(Function() CType(oHost.Field("DraleZa.Common", "g_frmQuestionSettingsPane"), Form))
        Assert.NotNull(oPane)
        Assert.False(oPane.IsDisposed)
    End Sub

    <Fact>
    Public Sub SelectingASlideReachesTheAddIn()
        Assert.True(File.Exists(oHost.CoreFile), "DraleZa.exe (017) is not beside the add-in")
        ' The ribbon's multiple choice button inserts a polling slide and selects it; the selection comes back
        ' through PowerPoint's SlideSelectionChanged to the add-in, which then edits that slide.
        oHost.Run(Sub()
                      oHost.Press("MultipleChoice")
                      Dim oSlide As PowerPoint.Slide = oHost.Selected
                      ' Selecting slide 1 and then the new slide makes the selection change, so
                      ' SlideSelectionChanged fires for the new slide even though the insert had
                      ' already selected it.
                      oHost.Slides(1).Select()
                      oSlide.Select()
                      Dim oEdited As Object = oHost.Field("DraleZa.TPSlides", "g_oCurrentEditTPSlide")
                      Assert.NotNull(oEdited)
                      ' CallByName reads PowerPointSlide late-bound; Same requires the edited
                      ' object to hold that very slide object, not merely an equal one.
                      Assert.Same(oSlide, CallByName(oEdited, "PowerPointSlide", CallType.Get))
                  End Sub)
    End Sub
End Class
