Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Xunit
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>
''' PowerPoint's part, once for all tests: on one window thread (Mono's WinForms is safe on one thread only) the
''' stand-in PowerPoint with a presentation loads the add-in (OnConnection, GetCustomUI, OnLoad, OnStartupComplete),
''' which starts the core DraleZa.exe from its folder. Every step of a test runs on that thread through Run; a step
''' that opens a modal dialog is begun with Start and the dialog is driven through Run. The pipe name and the home
''' and settings folders are the test's own.
''' </summary>
Public Class LoadedAddIn
    Implements IDisposable

    Public App As PowerPoint.Application
    Public Connect As DraleZa.Connect
    Public ReadOnly Ribbon As New RibbonUI
    Public RibbonXml As String
    Public ReadOnly CoreFile As String = Path.Combine(Path.GetDirectoryName(GetType(DraleZa.Connect).Assembly.Location), "DraleZa.exe")
    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "DraleZaTests" & Guid.NewGuid().ToString("N"))
    Private aCustom As Array = New Object() {}
    Private ReadOnly oThread As Thread
    Private oInvoker As Control

    Public Sub New()
        Directory.CreateDirectory(Home)
        Environment.SetEnvironmentVariable("HOME", Home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, ".local", "share"))
        Environment.SetEnvironmentVariable("TT_PIPE_NAME", "DraleZaTests" & Process.GetCurrentProcess().Id)

        Dim oReady As New ManualResetEvent(False)
        oThread = New Thread(Sub()
                                 ' PowerPoint's message loop outlives an exception in a window's message (Mono's
                                 ' would end the thread's loop and close every window).
                                 AddHandler Application.ThreadException, Sub(s, e) Console.Error.WriteLine("Window message: " & e.Exception.ToString())
                                 oInvoker = New Control
                                 oInvoker.CreateControl()
                                 Dim h As IntPtr = oInvoker.Handle
                                 oReady.Set()
                                 Application.Run()
                             End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        oReady.WaitOne()

        Run(Sub()
                App = New PowerPoint.Application
                App.Presentations.Add(MsoTriState.msoTrue)
                Dim oAddIn As COMAddIn = App.COMAddIns.Add("_DraleZa5.Connect", "{E42B2F92-73E7-46A3-B49B-63B451A7DD1E}", True)
                Connect = New DraleZa.Connect
                oAddIn.Object = Connect
                Connect.OnConnection(App, Extensibility.ext_ConnectMode.ext_cm_Startup, oAddIn, aCustom)
                RibbonXml = Connect.GetCustomUI("Microsoft.PowerPoint.Presentation")
                Connect.OnLoad(Ribbon)
                ' Without the core beside the add-in, the add-in would ask for it in a dialog.
                If File.Exists(CoreFile) Then Connect.OnStartupComplete(aCustom)
            End Sub)
    End Sub

    ''' <summary>Runs a step on the window thread and hands back its exception; a dialog it opens is closed and fails it.</summary>
    Public Sub Run(ByVal oStep As Action)
        Start(oStep)()
    End Sub

    Public Function Run(Of T)(ByVal oStep As Func(Of T)) As T
        Dim oResult As T
        Run(Sub() oResult = oStep())
        Return oResult
    End Function

    ''' <summary>Begins a step (one that shows a modal dialog, driven with Dialog); the action returned waits for it.</summary>
    Public Function Start(ByVal oStep As Action) As Action
        Dim oError As Exception = Nothing
        Dim oDone As New ManualResetEvent(False)
        oInvoker.BeginInvoke(New MethodInvoker(Sub()
                                                   Try
                                                       oStep()
                                                   Catch ex As Exception
                                                       oError = ex
                                                   Finally
                                                       oDone.Set()
                                                   End Try
                                               End Sub))
        Return Sub()
                   Dim sStray As String = ""
                   Dim dEnd As Date = Now.AddSeconds(60)
                   Dim iWaited As Integer = 0
                   Do Until oDone.WaitOne(100)
                       If Now > dEnd Then Throw New TimeoutException("the step never returned")
                       ' A dialog that stays open (progress windows close themselves) waits for a user who
                       ' isn't there: it is closed and fails the step.
                       iWaited += 1
                       If iWaited Mod 100 = 0 Then sStray &= OnThread(AddressOf CloseModal)
                   Loop
                   If oError IsNot Nothing Then Throw New Exception("On the window thread: " & oError.ToString(), oError)
                   If sStray <> "" Then Throw New Exception("Unexpected dialog: " & sStray)
               End Sub
    End Function

    ''' <summary>Runs a step on the window thread, also while a modal dialog's loop runs there.</summary>
    Public Function OnThread(Of T)(ByVal oStep As Func(Of T)) As T
        Dim oResult As T
        oInvoker.Invoke(New MethodInvoker(Sub() oResult = oStep()))
        Return oResult
    End Function

    Private Function CloseModal() As String
        Dim oForm As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If oForm Is Nothing Then Return ""
        Dim s As String = Texts(oForm)
        oForm.DialogResult = DialogResult.Cancel
        Return s & vbLf
    End Function

    ''' <summary>The texts of a window and its controls.</summary>
    Public Shared Function Texts(ByVal oControl As Control) As String
        Dim s As String = oControl.Text
        For Each o As Control In oControl.Controls
            s &= " " & Texts(o)
        Next
        Return s.Trim()
    End Function

    ''' <summary>Runs a step on the dialog of type T that a step begun with Start shows.</summary>
    Public Sub Dialog(Of T As Form)(ByVal oStep As Action(Of T))
        Dim oForm As T = WaitForForm(Of T)()
        OnThread(Function()
                     oStep(oForm)
                     Return True
                 End Function)
    End Sub

    ''' <summary>The open window of type T once it is visible (a modal dialog shown by a step begun with Start).</summary>
    Public Function WaitForForm(Of T As Form)(Optional ByVal iMs As Integer = 30000) As T
        Dim dEnd As Date = Now.AddMilliseconds(iMs)
        Do
            Dim oForm As T = OnThread(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible))
            If oForm IsNot Nothing Then Return oForm
            Thread.Sleep(50)
        Loop Until Now > dEnd
        Throw New TimeoutException(GetType(T).Name & " never opened")
    End Function

    ''' <summary>Begins a step on the window thread and returns at once (a click that opens a nested dialog).</summary>
    Public Sub Post(ByVal oStep As Action)
        oInvoker.BeginInvoke(oStep)
    End Sub

    ''' <summary>Runs a step on the visible dialog titled sTitle once it is open.</summary>
    Public Sub Dialog(ByVal sTitle As String, ByVal oStep As Action(Of Form))
        Dim dEnd As Date = Now.AddSeconds(30)
        Dim oForm As Form = Nothing
        Do While oForm Is Nothing
            If Now > dEnd Then Throw New TimeoutException("""" & sTitle & """ never opened")
            Thread.Sleep(50)
            oForm = OnThread(Function() Application.OpenForms.OfType(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Text = sTitle))
        Loop
        OnThread(Function()
                     oStep(oForm)
                     Return True
                 End Function)
    End Sub

    ''' <summary>The control named sName on a window, or its first control of type T.</summary>
    Public Shared Function Find(Of T As Control)(ByVal oForm As Control, Optional ByVal sName As String = Nothing) As T
        If sName IsNot Nothing Then Return CType(oForm.Controls.Find(sName, True).First(), T)
        For Each o As Control In oForm.Controls
            If TypeOf o Is T Then Return CType(o, T)
            Dim oFound As T = Find(Of T)(o)
            If oFound IsNot Nothing Then Return oFound
        Next
        Return Nothing
    End Function

    ''' <summary>The button (or the project's own kind of button) with the text sText on a window.</summary>
    Public Shared Function Button(ByVal oForm As Control, ByVal sText As String) As IButtonControl
        For Each o As Control In oForm.Controls
            If TypeOf o Is IButtonControl AndAlso o.Text = sText Then Return CType(o, IButtonControl)
            Dim b As IButtonControl = Button(o, sText)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ''' <summary>The user clicks link i of a link label.</summary>
    Public Shared Sub ClickLink(ByVal oLabel As LinkLabel, ByVal i As Integer)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oLabel, New Object() {New LinkLabelLinkClickedEventArgs(oLabel.Links(i))})
    End Sub

    ''' <summary>Presses ribbon control sId, as the example host does: calls the onAction callback the ribbon XML names.</summary>
    Public Sub Press(ByVal sId As String)
        Dim oElement As XElement = XDocument.Parse(RibbonXml).Descendants().First(Function(x) CStr(x.Attribute("id")) = sId)
        GetType(DraleZa.Connect).GetMethod(CStr(oElement.Attribute("onAction"))).Invoke(Connect, New Object() {New RibbonControl(sId, CStr(oElement.Attribute("tag")))})
    End Sub

    Public ReadOnly Property Slides As PowerPoint.Slides
        Get
            Return App.ActivePresentation.Slides
        End Get
    End Property

    ''' <summary>The selected slide: the add-in selects each slide it inserts (after the one selected before).</summary>
    Public ReadOnly Property Selected As PowerPoint.Slide
        Get
            Return App.ActiveWindow.Selection.SlideRange(1)
        End Get
    End Property

    Public ReadOnly Property LastSlide As PowerPoint.Slide
        Get
            Return Slides(Slides.Count)
        End Get
    End Property

    ''' <summary>A private or module field of the add-in.</summary>
    Public Function Field(ByVal sType As String, ByVal sField As String) As Object
        Return GetType(DraleZa.Connect).Assembly.GetType(sType).GetField(sField, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Nothing)
    End Function

    ''' <summary>A function of one of the add-in's modules.</summary>
    Public Function ModuleCall(ByVal sType As String, ByVal sMethod As String, ByVal ParamArray aArgs() As Object) As Object
        Return GetType(DraleZa.Connect).Assembly.GetType(sType).GetMethod(sMethod, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Nothing, aArgs)
    End Function

    ''' <summary>Runs the message loop, as PowerPoint's does, until bDone or the time is up.</summary>
    Public Function PumpUntil(ByVal bDone As Func(Of Boolean), ByVal iMs As Integer) As Boolean
        Dim dEnd As Date = Now.AddMilliseconds(iMs)
        Do Until OnThread(bDone) OrElse Now > dEnd
            Thread.Sleep(20)
        Loop
        Return Run(bDone)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Run(Sub() Connect.OnBeginShutdown(aCustom))
        Finally
            Dim oCore As Process = CType(Field("DraleZa.ControlModule", "oCoreProcess"), Process)
            Try
                If oCore IsNot Nothing AndAlso Not oCore.WaitForExit(10000) Then oCore.Kill()
            Catch ex As InvalidOperationException
            End Try
            oInvoker.BeginInvoke(New MethodInvoker(Sub() Application.ExitThread()))
        End Try
    End Sub
End Class

<CollectionDefinition("AddIn")>
Public Class AddInCollection
    Implements ICollectionFixture(Of LoadedAddIn)
End Class
