Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports Lorvonia.TTResponseSources
Imports Xunit

''' <summary>
''' The ResponseWare stand-in server (stubs/ResponseWareServer), in process, with the test's own accounts file beside
''' its pages: a licensed account and one without a licence (what the server ships has no licence).
''' </summary>
Public Class ResponseWareServerFixture
    Implements IDisposable

    ''' <summary>
    ''' This fixture is created once for ResponseWareTests and disposed after the last test of that
    ''' class.
    ''' </summary>
    Public ReadOnly Server As ResponseWareServer.WebHostServer

    Public Sub New()
        ' The file is written beside the test assembly and overwrites any earlier copy. Fields are
        ' separated by "|", with the user name and password second and third. The sixth field is
        ' "active" for the first account and "nolicense" for the second.
        Dim sAccounts As String = Path.Combine(Path.GetDirectoryName(GetType(ResponseWareServerFixture).Assembly.Location), "test-accounts.txt")
        File.WriteAllLines(sAccounts, {"account|demo|demo123|Dana|Demo|active|40|no|no", "account|expired|expired123|Eli|Expired|nolicense|0|no|no"})
        Server = New ResponseWareServer.WebHostServer(sAccounts)
        ' Port 0 lets the system choose a free port. Each test instance reads the resulting Url in
        ' its constructor.
        Server.Start(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class

<Collection("ResponseSource")>
Public Class ResponseWareTests
    Implements IClassFixture(Of ResponseWareServerFixture)

    ''' <summary>
    ''' F is the shared collection fixture, not this class's own fixture; the class fixture reaches
    ''' the constructor as Server.
    ''' </summary>
    Private ReadOnly F As ResponseSourceFixture
    Private ReadOnly oRS As TTResponseSource

    Public Sub New(ByVal Fixture As ResponseSourceFixture, ByVal Server As ResponseWareServerFixture)
        F = Fixture
        oRS = F.RS
        ' Every test instance points the shared settings at this server, so RWWURL follows
        ' whatever port the server was given.
        F.Settings.RWWURL = Server.Server.Url
    End Sub

    ''' <summary>What a participant's phone sends to the server.</summary>
    Private Function Device(ByVal sPath As String, ByVal ParamArray saFields() As String) As String
        ' UploadString POSTs the fields joined with "&", so each argument must already be in
        ' name=value form. It returns the response body.
        Using oClient As New WebClient
            Return oClient.UploadString(F.Settings.RWWURL & sPath, String.Join("&", saFields))
        End Using
    End Function

    <Fact>
    Public Sub WebDeviceAnswersArriveAsResponseWareResponses()
        Assert.Equal(TTResponseSourceCodes.Success, oRS.RWWLogin(F.Settings.RWWURL, "demo", "demo123"))
        Assert.Equal(TTResponseSourceCodes.Success, oRS.RWWStart(F.Settings.RWWURL, "demo", "demo123"))
        ' The session ID is known only after RWWStart succeeds.
        Dim sSession As String = "session=" & oRS.SessionID
        ' The body of the join reply becomes the device's ID in later requests and in the
        ' responses checked below.
        Dim sDevice As String = Device("join", sSession, "first=Ann", "last=Lee", "userid=A1")
        Try
            ' Simulated devices are switched off so that their answers are not mixed with the
            ' device's.
            oRS.UseSimulated = False
            oRS.StartPolling(TTResponseSource.TPPollingMode.SingleResponse, "Q1", {"A", "B", "C", "D"})
            ' The device may answer once the response source has accepted it.
            Assert.True(ResponseSourceFixture.WaitFor(Function() Device("answer", sSession, "device=" & sDevice, "answer=2") = "OK", 10000))
            ' Responses is read under the same lock that the fixture's NewResponse handler takes
            ' when it adds an entry.
            Assert.True(ResponseSourceFixture.WaitFor(Function()
                                                          SyncLock F.Responses
                                                              ' Each entry holds the source, the device ID and the
                                                              ' response, so "answer=2" should come back as "2".
                                                              Return F.Responses.Any(Function(r) r(0) = "ResponseWare" AndAlso r(1) = sDevice AndAlso r(2) = "2")
                                                          End SyncLock
                                                      End Function, 5000))

            ' The device's next request to the server must return this text after "Message: ".
            oRS.SendDeviceMessage(sDevice, "See me after class")
            Assert.Contains("Message: See me after class", Device("device", sSession, "device=" & sDevice))

            oRS.EndPolling()
            ' Once polling has ended, the server refuses further answers and replies "CLOSED".
            Assert.Equal("CLOSED", Device("answer", sSession, "device=" & sDevice, "answer=1"))
        Finally
            ' RWWStop runs even if an assertion fails, so the next test never finds a session
            ' still open.
            oRS.RWWStop()
        End Try
    End Sub

    ''' <summary>Runs Action on the response source's UI thread, as the program's own code does.</summary>
    Private Function OnUi(Of T)(ByVal Action As Func(Of T)) As T
        ' Invoke blocks until Action has run on the form's thread and returns its result as
        ' Object, which is why DirectCast is needed.
        Return DirectCast(F.oForm.Invoke(Action), T)
    End Function

    ''' <summary>
    ''' This polls every 20 ms for up to 10 s for a visible open form whose type name matches.
    ''' OpenForms is read on the UI thread, which the forms belong to.
    ''' </summary>
    Private Function Shown(ByVal sType As String) As Form
        Dim oShown As Form = Nothing
        Assert.True(ResponseSourceFixture.WaitFor(Function()
                                                      oShown = OnUi(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = sType AndAlso x.Visible))
                                                      Return oShown IsNot Nothing
                                                  End Function, 10000), sType & " not shown")
        Return oShown
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal oParent As Control, ByVal sName As String) As T
        ' Find searches all descendants, and Single throws unless exactly one control has the
        ' name.
        Return DirectCast(oParent.Controls.Find(sName, True).Single(), T)
    End Function

    <Fact>
    Public Sub LoginFormAcceptsTheTermsAndStartsTheWebSession()
        ' Agreement is cleared so no earlier acceptance is on record. After the terms are accepted
        ' it holds the user name.
        F.Settings.Agreement = ""
        ' The form is shown through Invoke so that it is created on the UI thread.
        F.oForm.Invoke(Sub() oRS.ShowResponseWareForm(False))
        Dim oWeb As Form = Shown("frmResponseWareWeb")
        Try
            F.oForm.Invoke(Sub()
                               Ctl(Of TextBox)(oWeb, "txtUserName").Text = "demo"
                               Ctl(Of TextBox)(oWeb, "txtPassword").Text = "wrong"
                               Ctl(Of RadioButton)(oWeb, "optAllowGuests").PerformClick()
                           End Sub)
            ' A wrong password: the server's reason in a message box, and no session.
            F.oForm.BeginInvoke(Sub() Ctl(Of Button)(oWeb, "btnLogin").PerformClick())
            ' Because the click was posted with BeginInvoke, the test thread goes on to look for
            ' the message box without waiting for the click to finish.
            Dim oBox As Form = Shown("DradaVan")
            Assert.Equal("The username or password is not valid.", OnUi(Function() Ctl(Of Control)(oBox, "lblPrompt").Text))
            ' Clicking OK through Invoke closes the box on its own thread.
            F.oForm.Invoke(Sub() DirectCast(Ctl(Of Control)(oBox, "btnOK"), IButtonControl).PerformClick())
            Assert.False(oRS.RWWConnected)

            ' The right one: the licence agreement, with the server's privacy statement and terms, then the session.
            F.oForm.Invoke(Sub() Ctl(Of TextBox)(oWeb, "txtPassword").Text = "demo123")
            F.oForm.BeginInvoke(Sub() Ctl(Of Button)(oWeb, "btnLogin").PerformClick())
            Dim oLicense As Form = Shown("frmRWWLicense")
            ' Each checkbox switches pnlBrowser to one page. The visible text boxes on that page
            ' must contain the paired phrase.
            For Each oPage In New Dictionary(Of String, String) From {{"chkPrivacy", "names and answers that participants send"}, {"chkTerms", "classroom polling only"}}
                Assert.Contains(oPage.Value, OnUi(Function()
                                                      ' The box is ticked and the page text is read inside
                                                      ' the same Invoke, so the text comes from the page
                                                      ' just chosen.
                                                      Ctl(Of CheckBox)(oLicense, oPage.Key).Checked = True
                                                      Return String.Join(" ", Ctl(Of Panel)(oLicense, "pnlBrowser").Controls.OfType(Of TextBox)().Where(Function(x) x.Visible).Select(Function(x) x.Text))
                                                  End Function))
            Next
            F.oForm.Invoke(Sub()
                               Ctl(Of CheckBox)(oLicense, "chkAgree").Checked = True
                               Ctl(Of Button)(oLicense, "btnAccept").PerformClick()
                           End Sub)
            ' The welcome panel becomes visible once the session has started after acceptance. Its
            ' session label must match the response source's SessionID.
            Assert.True(ResponseSourceFixture.WaitFor(Function() OnUi(Function() Ctl(Of Panel)(oWeb, "pnlWelcome").Visible), 10000))
            Assert.Equal(oRS.SessionID, OnUi(Function() Ctl(Of Label)(oWeb, "lblSessionID").Text))
            Assert.Equal("demo", F.Settings.Agreement)

            ' A web device's answer arrives as a ResponseWare response.
            Dim sSession As String = "session=" & oRS.SessionID
            Dim sDevice As String = Device("join", sSession, "first=Ann", "last=Lee", "userid=A1")
            oRS.UseSimulated = False
            oRS.StartPolling(TTResponseSource.TPPollingMode.SingleResponse, "Q1", {"A", "B", "C", "D"})
            ' This repeats the earlier flow through the form's session, with answer 3 expected
            ' back as "3".
            Assert.True(ResponseSourceFixture.WaitFor(Function() Device("answer", sSession, "device=" & sDevice, "answer=3") = "OK", 10000))
            Assert.True(ResponseSourceFixture.WaitFor(Function()
                                                          SyncLock F.Responses
                                                              Return F.Responses.Any(Function(r) r(0) = "ResponseWare" AndAlso r(1) = sDevice AndAlso r(2) = "3")
                                                          End SyncLock
                                                      End Function, 5000))
            oRS.EndPolling()
        Finally
            ' The session is stopped first and the form is then hidden. Both steps run even if an
            ' assertion fails.
            oRS.RWWStop()
            F.oForm.Invoke(Sub() oRS.HideResponseWareForm())
        End Try
    End Sub

    <Fact>
    Public Sub AMistypedAddressDoesNotStickToTheNextStart()
        Try
            ' A host name containing a space gives BadURL. The start that follows, with the right
            ' URL, must still succeed, which shows the bad address was not kept.
            Assert.Equal(TTResponseSourceCodes.BadURL, oRS.RWWStart("bad host", "demo", "demo123"))
            Assert.Equal(TTResponseSourceCodes.Success, oRS.RWWStart(F.Settings.RWWURL, "demo", "demo123"))
        Finally
            oRS.RWWStop()
        End Try
    End Sub

    <Fact>
    Public Sub LoginFailuresGiveTheServersReason()
        ' The wrong password and the unlicensed account each give their own code, and neither
        ' leaves a connection open.
        Assert.Equal(TTResponseSourceCodes.LoginInvalid, oRS.RWWLogin(F.Settings.RWWURL, "demo", "wrong"))
        Assert.Equal(TTResponseSourceCodes.AccountNotLicensed, oRS.RWWLogin(F.Settings.RWWURL, "expired", "expired123"))
        Assert.False(oRS.RWWConnected)
    End Sub
End Class

<Collection("ResponseSource")>
Public Class RemoteConnectionTests
    ''' <summary>
    ''' This class has no class fixture. Each test builds its own listener on a port from FreePort
    ''' and records that port in the shared settings.
    ''' </summary>
    Private ReadOnly F As ResponseSourceFixture

    Public Sub New(ByVal Fixture As ResponseSourceFixture)
        F = Fixture
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system pick a free port. The port is read back and the listener
    ''' released so the code under test can bind it.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        FreePort = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
    End Function

    Private Shared Function Receive(ByVal oStream As NetworkStream) As String
        ' A single Read of up to 256 bytes takes the reply. The 5000 ms timeout makes a silent
        ' host fail the test with an exception instead of hanging it.
        Dim buffer(255) As Byte
        oStream.ReadTimeout = 5000
        Return Encoding.UTF8.GetString(buffer, 0, oStream.Read(buffer, 0, buffer.Length))
    End Function

    <Fact>
    Public Sub RemotePollAnswersAPingWithAPong()
        F.Settings.RemotePollPort = FreePort()
        Dim oHost As New RemotePoll
        Dim iConnected As Integer = 0
        ' The count is raised with Interlocked because OnConnected may run on a thread other than
        ' the test's.
        AddHandler oHost.OnConnected, Sub(e) Interlocked.Increment(iConnected)
        oHost.LocalPort = F.Settings.RemotePollPort
        oHost.Listening = True
        Try
            Using oClient As New TcpClient("127.0.0.1", F.Settings.RemotePollPort)
                ' The whole 9-byte message is written, and the reply must be exactly the matching
                ' pong.
                oClient.GetStream().Write(Encoding.UTF8.GetBytes("vp2PING_]"), 0, 9)
                Assert.Equal("vp2PONG_]", Receive(oClient.GetStream()))
                Assert.True(ResponseSourceFixture.WaitFor(Function() iConnected = 1, 2000))
            End Using
        Finally
            oHost.Shutdown(True)
        End Try
    End Sub

    <Fact>
    Public Sub RemotePollGivesTwoClientsThatConnectTogetherTheirOwnIds()
        F.Settings.RemotePollPort = FreePort()
        Dim oHost As New RemotePoll
        Dim oIds As New List(Of Integer)
        ' oHeld tells the test that the disconnect handler has started, and oRelease lets that
        ' handler return.
        Dim oHeld As New ManualResetEvent(False)
        Dim oRelease As New ManualResetEvent(False)
        AddHandler oHost.OnConnected, Sub(e)
                                          SyncLock oIds
                                              oIds.Add(e.connectionId)
                                          End SyncLock
                                      End Sub
        ' Disconnect raises OnDisconnected while it holds the client list, so the next two accepts
        ' wait to add their handlers and are set up side by side.
        AddHandler oHost.OnDisconnected, Sub(e)
                                             oHeld.Set()
                                             oRelease.WaitOne(10000)
                                         End Sub
        oHost.LocalPort = F.Settings.RemotePollPort
        oHost.Listening = True
        Try
            ' The first client gets ID 1. Disconnect(1) runs on its own thread so the test can
            ' continue while the handler holds it.
            Using oFirst As New TcpClient("127.0.0.1", F.Settings.RemotePollPort)
                Assert.True(ResponseSourceFixture.WaitFor(Function() oIds.Count = 1, 2000))
                Dim oDisconnect As New Thread(Sub() oHost.Disconnect(1))
                oDisconnect.Start()
                Assert.True(oHeld.WaitOne(5000))
                ' Both clients connect while the disconnect is held. The one-second sleep gives
                ' both accepts time to reach the point where they wait.
                Using oSecond As New TcpClient("127.0.0.1", F.Settings.RemotePollPort), oThird As New TcpClient("127.0.0.1", F.Settings.RemotePollPort)
                    Thread.Sleep(1000)
                    oRelease.Set()
                    oDisconnect.Join()
                    Assert.True(ResponseSourceFixture.WaitFor(Function() oIds.Count = 3, 2000))
                    ' The IDs are sorted because the two held accepts may add theirs in either
                    ' order. The result must be three distinct IDs running on from 1.
                    Assert.Equal({1, 2, 3}, oIds.OrderBy(Function(i) i))
                End Using
            End Using
        Finally
            ' oRelease is set again so that a failed assertion cannot leave the disconnect handler
            ' waiting.
            oRelease.Set()
            oHost.Shutdown(True)
        End Try
    End Sub

    <Fact>
    Public Sub PresenterWareRaisesConnectForARemote()
        Dim oPresenterWare As TTPresenterWare = F.RS.PresenterWare
        Dim sName As String = Nothing
        ' The handler reads the name attribute from the node that the connect command was parsed
        ' into.
        Dim oHandler As TTPresenterWare.ConnectEventHandler = Sub(ByRef oNode As XmlNode) sName = oNode.Attributes("name").Value
        AddHandler oPresenterWare.Connect, oHandler
        oPresenterWare.LocalPort = FreePort()
        ' LocalPort is set before AcceptData, so the listener started by AcceptData uses the new
        ' port.
        oPresenterWare.AcceptData = True
        Try
            Dim oClient As TcpClient = Nothing
            ' The listener starts on the PresenterWare's own thread.
            Assert.True(ResponseSourceFixture.WaitFor(Function()
                                                          ' A refused connection throws SocketException, which
                                                          ' is swallowed so WaitFor tries again 20 ms later.
                                                          Try
                                                              oClient = New TcpClient("127.0.0.1", oPresenterWare.LocalPort)
                                                          Catch ex As SocketException
                                                          End Try
                                                          Return oClient IsNot Nothing
                                                      End Function, 5000))
            ' 23 is the byte length of the ASCII command.
            oClient.GetStream().Write(Encoding.ASCII.GetBytes("<connect name=""iPad"" />"), 0, 23)
            Assert.True(ResponseSourceFixture.WaitFor(Function() sName = "iPad", 5000))
            oClient.Close()
        Finally
            oPresenterWare.AcceptData = False
            RemoveHandler oPresenterWare.Connect, oHandler
        End Try
    End Sub

    <Fact>
    Public Sub PresenterWareCarriesOutTwoCommandsThatArriveTogether()
        Dim oPresenterWare As TTPresenterWare = F.RS.PresenterWare
        Dim iConnects As Integer = 0
        Dim oHandler As TTPresenterWare.ConnectEventHandler = Sub(ByRef oNode As XmlNode) Interlocked.Increment(iConnects)
        AddHandler oPresenterWare.Connect, oHandler
        oPresenterWare.LocalPort = FreePort()
        oPresenterWare.AcceptData = True
        Try
            Dim oClient As TcpClient = Nothing
            Assert.True(ResponseSourceFixture.WaitFor(Function()
                                                          Try
                                                              oClient = New TcpClient("127.0.0.1", oPresenterWare.LocalPort)
                                                          Catch ex As SocketException
                                                          End Try
                                                          Return oClient IsNot Nothing
                                                      End Function, 5000))
            ' Both commands go out in one write, so they may reach the listener in a single read.
            ' A count of 2 shows that each command was parsed.
            Dim baCommands As Byte() = Encoding.ASCII.GetBytes("<connect name=""iPad"" /><connect name=""iPad"" />")
            oClient.GetStream().Write(baCommands, 0, baCommands.Length)
            Assert.True(ResponseSourceFixture.WaitFor(Function() iConnects = 2, 5000))
            oClient.Close()
        Finally
            ' AcceptData is turned off and the handler removed, so the next test starts with its
            ' own port and handler.
            oPresenterWare.AcceptData = False
            RemoveHandler oPresenterWare.Connect, oHandler
        End Try
    End Sub
End Class
