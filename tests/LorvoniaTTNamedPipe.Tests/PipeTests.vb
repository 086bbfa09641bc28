Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Windows.Forms
Imports Lorvonia.TTNamedPipe
Imports Xunit

''' <summary>
''' One server and one client in this process, as the core program and the add-in hold them: both
''' synchronized on a form whose message loop runs on its own STA thread. The client is made
''' before the server, as the add-in looks for the pipe before it launches the core program. The
''' pipe gets a name of its own through TT_PIPE_NAME.
''' </summary>
Public Class PipeFixture
    Implements IDisposable

    ''' <summary>
    ''' The form is never shown: it only provides a window handle and a thread with a message loop
    ''' for the two pipe ends, and that loop runs until Dispose ends it.
    ''' </summary>
    Public ReadOnly SyncForm As Form
    Public ReadOnly UIThreadId As Integer
    Public ReadOnly Client As TTPipeClient
    Public ReadOnly Server As TTPipeServer
    ''' <summary>
    ''' PipeExistedBefore is read after the client is made but before the server exists.
    ''' PipeExistedAfter is read as soon as the server's constructor returns. Together they let the
    ''' first test check that the pipe appears only with the server.
    ''' </summary>
    Public ReadOnly PipeExistedBefore As Boolean
    Public ReadOnly PipeExistedAfter As Boolean
    ''' <summary>
    ''' These are set by the ends' connect events. The constructor waits up to 5000 ms on each but
    ''' ignores the result, so a test reads IsSet to learn whether both ends connected.
    ''' </summary>
    Public ReadOnly ServerConnected As New ManualResetEventSlim()
    Public ReadOnly ClientConnected As New ManualResetEventSlim()

    Public Sub New()
        ' A new GUID in "N" format (32 hex digits, no dashes) gives this fixture a pipe name no
        ' other run shares. It is set before either pipe end is constructed.
        Environment.SetEnvironmentVariable("TT_PIPE_NAME", "tt-test-" & Guid.NewGuid().ToString("N"))

        Dim oReady As New ManualResetEventSlim()
        Dim oForm As Form = Nothing
        Dim oThread As New Thread(Sub()
                                      oForm = New Form()
                                      ' Reading Handle creates the window on this STA thread. That
                                      ' binds Invoke and BeginInvoke on the form to this thread's
                                      ' message loop.
                                      Dim h As IntPtr = oForm.Handle
                                      oReady.Set()
                                      ' Run with no form keeps pumping messages until
                                      ' Application.ExitThread is called on this thread, which is
                                      ' what Dispose posts.
                                      Application.Run()
                                  End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        ' A background thread cannot keep the test host process alive after the tests finish.
        oThread.IsBackground = True
        oThread.Start()
        ' This wait blocks until the handle exists. oForm is written inside the lambda and is read
        ' here only after the event is set.
        oReady.Wait()
        SyncForm = oForm
        UIThreadId = oThread.ManagedThreadId

        ' Each handler is attached before the server is constructed, so a connect event raised
        ' during construction is not missed.
        Client = New TTPipeClient(SyncForm)
        AddHandler Client.ServerConnected, Sub() ServerConnected.Set()
        PipeExistedBefore = Client.PipeExists

        Server = New TTPipeServer(SyncForm)
        AddHandler Server.ClientConnected, Sub() ClientConnected.Set()
        PipeExistedAfter = Client.PipeExists

        ServerConnected.Wait(5000)
        ClientConnected.Wait(5000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' BeginInvoke posts ExitThread to the form's thread, which is the only thread whose loop
        ' it can end. Dispose returns without waiting for the loop to stop.
        SyncForm.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
    End Sub
End Class

Public Class PipeTests
    Implements IClassFixture(Of PipeFixture)

    Private ReadOnly f As PipeFixture

    ''' <summary>
    ''' xUnit passes one fixture instance to every test of this class. The tests therefore share one
    ''' connected pair, and each test removes the handlers it added in its Finally block.
    ''' </summary>
    Public Sub New(ByVal fixture As PipeFixture)
        f = fixture
    End Sub

    <Fact>
    Public Sub PipeAppearsWithTheServerAndBothEndsConnect()
        Assert.False(f.PipeExistedBefore)
        Assert.True(f.PipeExistedAfter)
        Assert.True(f.ServerConnected.IsSet)
        Assert.True(f.ClientConnected.IsSet)
        Assert.True(f.Server.IsConnected)
    End Sub

    <Fact>
    Public Sub ClientMessageReachesReceivedMessageAndFocusRaisesFocus()
        Dim oReceived As New BlockingCollection(Of Tuple(Of Messages.ClientMessages, TTMessage, Integer))
        Dim oFocus As New ManualResetEventSlim()
        ' The third tuple item records which thread raised the event. It is later compared with
        ' the fixture's UI thread to show that events come through the form.
        Dim hMsg As TTPipeServer.ReceivedMessageEventHandler = Sub(id, m) oReceived.Add(Tuple.Create(id, m, Thread.CurrentThread.ManagedThreadId))
        Dim hFocus As TTPipeServer.FocusEventHandler = Sub() oFocus.Set()
        AddHandler f.Server.ReceivedMessage, hMsg
        AddHandler f.Server.Focus, hFocus
        Try
            Dim oMsg As TTMessage = f.Client.CreateMessage(Messages.ClientMessages.ParticipantListChange)
            oMsg.Value("id") = "auto"
            oMsg.Value("Files") = "a.pptx" & vbNewLine & "b.pptx"
            f.Client.SendMessage(oMsg)
            ' Focus is sent after the list change. It must raise Focus and not ReceivedMessage,
            ' which the 200 ms TryTake at the end confirms.
            f.Client.SendMessage(f.Client.CreateMessage(Messages.ClientMessages.Focus))

            Dim oGot As Tuple(Of Messages.ClientMessages, TTMessage, Integer) = Nothing
            Assert.True(oReceived.TryTake(oGot, 5000))
            Assert.Equal(Messages.ClientMessages.ParticipantListChange, oGot.Item1)
            ' Keys match without regard to case, as 017's ChangeParticipantList reads "id" and "ID".
            Assert.Equal("auto", oGot.Item2.Value("ID"))
            Assert.Equal("a.pptx" & vbNewLine & "b.pptx", oGot.Item2.Value("Files"))
            ' A key that was never set reads back as the empty string.
            Assert.Equal("", oGot.Item2.Value("Missing"))
            Assert.Equal(f.UIThreadId, oGot.Item3)

            Assert.True(oFocus.Wait(5000))
            Assert.False(oReceived.TryTake(oGot, 200))
        Finally
            RemoveHandler f.Server.ReceivedMessage, hMsg
            RemoveHandler f.Server.Focus, hFocus
        End Try
    End Sub

    <Fact>
    Public Sub ServerRequestReachesClientAndItsReplyComesBack()
        Dim oServerGot As New BlockingCollection(Of Messages.ClientMessages)
        Dim hServer As TTPipeServer.ReceivedMessageEventHandler = Sub(id, m) oServerGot.Add(id)
        Dim hClient As TTPipeClient.ReceivedMessageEventHandler =
            Sub(id, m)
                ' This client handler sees every server message, so the ID check limits it to this
                ' test's request.
                If id <> Messages.ServerMessages.ApplySetting Then Exit Sub
                Dim oReply As TTMessage = f.Client.CreateMessage(Messages.ClientMessages.Done)
                ' Copying the request's ID is what lets WaitForResponse match this Done message to
                ' its request.
                oReply.ID = m.ID
                oReply.Value("Applied") = m.Value("Setting") & "=" & m.Value("Value")
                f.Client.SendMessage(oReply)
            End Sub
        AddHandler f.Server.ReceivedMessage, hServer
        AddHandler f.Client.ReceivedMessage, hClient
        Try
            Dim oMsg As TTMessage = f.Server.CreateMessage(Messages.ServerMessages.ApplySetting)
            oMsg.Value("Setting") = "ChartType"
            oMsg.Value("Value") = "3"
            ' This blocks for up to 5000 ms until a message with oMsg's ID arrives, then returns
            ' that message.
            Dim oReply As TTMessage = f.Server.WaitForResponse(oMsg, 5000)

            Assert.NotNull(oReply)
            Assert.Equal("ChartType=3", oReply.Value("Applied"))
            ' A reply is kept for its request and is not handed to ReceivedMessage.
            Assert.False(oServerGot.TryTake(Nothing, 200))
        Finally
            RemoveHandler f.Server.ReceivedMessage, hServer
            RemoveHandler f.Client.ReceivedMessage, hClient
        End Try
    End Sub

    <Fact>
    Public Sub ClientRequestGetsItsReplyByIdOrTimesOut()
        Dim hServer As TTPipeServer.ReceivedMessageEventHandler =
            Sub(id, m)
                If id <> Messages.ClientMessages.LoadCourses Then Exit Sub
                Dim oReply As TTMessage = f.Server.CreateMessage(Messages.ServerMessages.FetchedCourses, 0)
                oReply.ID = m.ID
                oReply.Value("participantlisttype") = "auto"
                f.Server.SendMessage(oReply)
            End Sub
        AddHandler f.Server.ReceivedMessage, hServer
        Try
            Dim oReply As TTMessage = f.Client.GetData(f.Client.CreateMessage(Messages.ClientMessages.LoadCourses), 5000)
            Assert.NotNull(oReply)
            Assert.Equal("auto", oReply.Value("participantlisttype"))
            ' GetData consumes the stored result: afterwards HasResult is False for the reply's
            ' ID.
            Assert.False(f.Client.HasResult(oReply.ID))

            Dim oStart As Date = Now
            ' No handler answers SlideShowActivate, so GetData returns Nothing once its 300 ms
            ' timeout ends.
            Assert.Null(f.Client.GetData(f.Client.CreateMessage(Messages.ClientMessages.SlideShowActivate), 300))
            ' The lower bound of 290 ms allows for clock resolution, and 3000 ms leaves room for a
            ' slow machine. Together they show the call waited about as long as its timeout.
            Assert.InRange((Now - oStart).TotalMilliseconds, 290, 3000)
        Finally
            RemoveHandler f.Server.ReceivedMessage, hServer
        End Try
    End Sub
End Class
