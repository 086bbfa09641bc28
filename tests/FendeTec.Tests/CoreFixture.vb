Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports FendeTec
Imports FTD2XXStandIn
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The core as the add-in has it: "DraleZa.exe servermode" (Program.Main, in this process on a
''' thread of its own) with a home of its own, the stand-in RF receiver plugged in, and this
''' fixture at the add-in's end of the pipe (a TTPipeClient on a pipe name of its own). Remote poll
''' and the iPad presenter are on, each on a free port; Ctrl+F5 repolls.
''' </summary>
Public Class CoreFixture
    Implements IDisposable

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "FendeTecCore-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly RemotePollPort As Integer = FreePort()
    Public ReadOnly IPadPort As Integer = FreePort()
    Public ReadOnly Client As TTPipeClient
    ''' <summary>What the core sent to the add-in, in order (replies to requests are not in it).</summary>
    Private ReadOnly oSent As New List(Of KeyValuePair(Of ServerMessages, TTMessage))
    ''' <summary>Requests of the core (PresenterWareRequest) are answered with this reply's values.</summary>
    Public Reply As String() = {}
    Private ReadOnly oThread As Thread
    ''' <summary>A window of the core's thread, for running code there.</summary>
    Private oUI As Form

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"))
        Environment.SetEnvironmentVariable("TT_PIPE_NAME", "tt-017-core-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(Home, ".config", "TTRepository"))
        File.WriteAllText(Path.Combine(Home, ".config", "TTRepository", ".settings"),
            "<ttsettings><EnableRemotePoll>True</EnableRemotePoll><RemotePollPort>" & RemotePollPort & "</RemotePollPort>" &
            "<EnableiPadPresenter>True</EnableiPadPresenter><IpadPresenterPort>" & IPadPort & "</IpadPresenterPort>" &
            "<ShortcutKey_RepollSlide>CTRL+F5</ShortcutKey_RepollSlide></ttsettings>")
        ' The program's folder is this one (the runner, started with -noappdomain, has its own).
        Dim oSetup As Reflection.PropertyInfo = GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        CType(oSetup.GetValue(AppDomain.CurrentDomain), AppDomainSetup).ApplicationBase = Path.GetDirectoryName(GetType(CoreFixture).Assembly.Location) & Path.DirectorySeparatorChar
        FTDIStandIn.Attach(True)

        oThread = New Thread(Sub()
                                 oUI = New Form
                                 Dim h As IntPtr = oUI.Handle
                                 Program.Main({"servermode"})
                             End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()

        ' The add-in's end: no window of its own, its events come on the pipe's thread.
        Client = New TTPipeClient(Nothing)
        AddHandler Client.ReceivedMessage, AddressOf Received
        Try
            Assert.True(WaitFor(Function() oUI IsNot Nothing AndAlso oUI.IsHandleCreated AndAlso OnUI(Function() ControlModule.m_ofrmMain IsNot Nothing), 30000), "no show bar")
            Assert.True(WaitFor(Function() OnUI(Function() ResponseDevices.PollingAvailable AndAlso ResponseDevices.Capacity > 0), 20000), "no receiver")
        Catch ex As Exception
            Dispose()
            Throw
        End Try
    End Sub

    Private Sub Received(ByVal eMsg As ServerMessages, ByVal oMsg As TTMessage)
        If oMsg.ID <> 0 Then
            Dim oReply As TTMessage = Client.CreateMessage(ClientMessages.Done, oMsg.ID)
            For i As Integer = 0 To Reply.Length - 2 Step 2
                oReply.Value(Reply(i)) = Reply(i + 1)
            Next
            Client.SendMessage(oReply)
        End If
        SyncLock oSent
            oSent.Add(New KeyValuePair(Of ServerMessages, TTMessage)(eMsg, oMsg))
        End SyncLock
    End Sub

    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Public Function OnUI(Of T)(ByVal fn As Func(Of T)) As T
        Dim r As IAsyncResult = oUI.BeginInvoke(fn)
        If Not WaitFor(Function() r.IsCompleted OrElse Not oThread.IsAlive, 30000) OrElse Not r.IsCompleted Then Throw New TimeoutException("the core's thread is gone or busy")
        Return CType(oUI.EndInvoke(r), T)
    End Function

    Public Sub OnUI(ByVal fn As Action)
        OnUI(Function()
                 fn()
                 Return True
             End Function)
    End Sub

    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Milliseconds As Integer) As Boolean
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If oWatch.ElapsedMilliseconds > Milliseconds Then Return False
            Thread.Sleep(20)
        End While
        Return True
    End Function

    Public Function Msg(ByVal eMsg As ClientMessages, ParamArray Values() As String) As TTMessage
        Dim o As TTMessage = Client.CreateMessage(eMsg)
        For i As Integer = 0 To Values.Length - 2 Step 2
            o.Value(Values(i)) = Values(i + 1)
        Next
        Return o
    End Function

    ''' <summary>Sends a message that has no reply and waits until the core has handled it.</summary>
    Public Sub Post(ByVal eMsg As ClientMessages, ParamArray Values() As String)
        Client.SendMessage(Msg(eMsg, Values))
        ' The core handles messages in order: the settings request comes back after it.
        Assert.NotNull(Ask(ClientMessages.RequestSettings))
    End Sub

    ''' <summary>Sends a request and returns the core's reply.</summary>
    Public Function Ask(ByVal eMsg As ClientMessages, ParamArray Values() As String) As TTMessage
        Return Client.GetData(Msg(eMsg, Values), 30000)
    End Function

    Public ReadOnly Property SentCount As Integer
        Get
            SyncLock oSent
                Return oSent.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>The messages of that kind the core has sent since Since (a SentCount).</summary>
    Public Function Sent(ByVal eMsg As ServerMessages, ByVal Since As Integer) As TTMessage()
        SyncLock oSent
            Return oSent.Skip(Since).Where(Function(kv) kv.Key = eMsg).Select(Function(kv) kv.Value).ToArray()
        End SyncLock
    End Function

    ''' <summary>The first message of that kind the core sends after Since (Nothing in 10 s).</summary>
    Public Function NextSent(ByVal eMsg As ServerMessages, ByVal Since As Integer) As TTMessage
        WaitFor(Function() Sent(eMsg, Since).Length > 0, 10000)
        Return Sent(eMsg, Since).FirstOrDefault()
    End Function

    ''' <summary>A question of a new question list, its first answer correct.</summary>
    Public Shared Function Question(ByVal eType As eQuestionType, ByVal sText As String, ParamArray Answers() As String) As Object
        Dim oList As New TTSession(TTSessionType.QuestionList)
        Dim q As Object = oList.AddQuestion(eType)
        q.Text = sText
        For i As Integer = 0 To Answers.Length - 1
            q.AddAnswer(Answers(i), If(i = 0, eValueType.Correct, eValueType.Incorrect))
        Next
        Return q
    End Function

    ''' <summary>The question's list as the add-in sends it with a slide.</summary>
    Public Shared Function Xml(ByVal q As TTQuestion) As String
        Return Text.Encoding.UTF8.GetString(q.Parent.SaveQuestionList().ToArray())
    End Function

    ''' <summary>A question slide comes up in the show.</summary>
    Public Sub ShowSlide(ByVal sSlideID As String, Optional ByVal eType As Long = 101)
        Post(ClientMessages.DraleZaSlide, "SlideIndex", "2", "SlideType", CStr(eType), "TPSlideID", sSlideID)
    End Sub

    ''' <summary>The keypad Devices(i) presses Keys(i); each press must reach the open poll.</summary>
    Public Sub Press(ByVal Devices() As String, ByVal Keys() As String, ByVal Count As Func(Of Integer))
        Dim iBefore As Integer = OnUI(Count)
        ' The receiver passes presses on once the response source has switched it to polling.
        Assert.True(WaitFor(Function() FTDIStandIn.PressKey(Devices(0), Keys(0)) > 0, 10000), "the receiver took no key")
        For i As Integer = 1 To Devices.Length - 1
            FTDIStandIn.PressKey(Devices(i), Keys(i))
        Next
        Assert.True(WaitFor(Function() OnUI(Count) = iBefore + Devices.Length, 5000), "responses missing")
    End Sub

    ''' <summary>
    ''' A question slide viewed and polled; the keypads answer and polling is closed. Returns the
    ''' final results the core sent to the add-in.
    ''' </summary>
    Public Function PollSlide(ByVal sSlideID As String, ByVal q As TTQuestion, ByVal Devices() As String, ParamArray Keys() As String) As TTResults
        ShowSlide(sSlideID)
        Post(ClientMessages.PollQuestion, "Question", Xml(q), "SlideIndex", "2")
        Assert.True(OnUI(Function() ResponseDevices.IsPolling), "polling did not open")
        Press(Devices, Keys, Function() ControlModule.m_oSession.CurrentQuestion.ResponseCount)
        Return ClosePolling()
    End Function

    Public Function ClosePolling() As TTResults
        Dim iSince As Integer = SentCount
        Client.SendMessage(Msg(ClientMessages.ClosePolling))
        Return Results(NextSent(ServerMessages.FinalResults, iSince))
    End Function

    Public Shared Function Results(ByVal oMsg As TTMessage) As TTResults
        Assert.NotNull(oMsg)
        Dim oResults As New TTResults
        oResults.Load(oMsg.Value("Results"))
        Return oResults
    End Function

    Public Function OpenForm(Of T As Form)() As T
        Return OnUI(Function() Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible))
    End Function

    ''' <summary>
    ''' Runs an action (a request to the core, or OnUI of a button) that opens modal dialogs one
    ''' after another; each answer handles one (on the core's thread) and must close it. Returns
    ''' the dialogs' types.
    ''' </summary>
    Public Function Dialogs(ByVal Open As Action, ParamArray Answers() As Action(Of Form)) As Type()
        Dim oOpen As Tasks.Task = Tasks.Task.Run(Open)
        Dim oTypes As New List(Of Type)
        Dim oLast As Form = Nothing
        For Each Answer As Action(Of Form) In Answers
            Dim oDialog As Form = Nothing
            Assert.True(WaitFor(Function()
                                    oDialog = OnUI(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso x IsNot oLast))
                                    Return oDialog IsNot Nothing OrElse oOpen.IsCompleted
                                End Function, 20000), "no dialog")
            Assert.True(oDialog IsNot Nothing, "no dialog opened")
            oTypes.Add(oDialog.GetType())
            OnUI(Sub() Answer(oDialog))
            oLast = oDialog
        Next
        Assert.True(oOpen.Wait(20000), "the dialog did not close")
        Return oTypes.ToArray()
    End Function

    Public Shared Function Find(Of T As Control)(ByVal oParent As Control, ByVal sName As String) As T
        Return CType(oParent.Controls.Find(sName, True).First(), T)
    End Function

    Public Shared Sub Click(ByVal oParent As Control, ByVal sName As String)
        CType(Find(Of Control)(oParent, sName), IButtonControl).PerformClick()
    End Sub

    ''' <summary>The add-in goes: its pipe closes; the core ends, the session not saved.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim t As Type = GetType(TTPipeClient)
        t.GetField("_PipeName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Client, "closed-" & Guid.NewGuid.ToString("N"))
        Dim oPipe As IDisposable = CType(t.GetField("_Pipe", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Client), IDisposable)
        If oPipe IsNot Nothing Then oPipe.Dispose()
        WaitFor(Function()
                    Try
                        Dim oDialog As Form = OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal AndAlso x.Visible))
                        If oDialog IsNot Nothing Then OnUI(Sub() oDialog.DialogResult = DialogResult.No)
                    Catch ex As Exception
                    End Try
                    Return Not oThread.IsAlive
                End Function, 30000)
        FTDIStandIn.Attach(False)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        Try
            Directory.Delete(Home, True)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("Core")>
Public Class CoreCollection
    Implements ICollectionFixture(Of CoreFixture)
End Class
