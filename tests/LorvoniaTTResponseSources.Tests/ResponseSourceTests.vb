Imports System.Collections.Generic
Imports System.Threading
Imports System.Windows.Forms
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTSessionLibrary
Imports Xunit

' The stand-in receiver and the settings module of 022 are shared: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One response source for all tests, as in a program (its character maps are built once per
''' process), created on a thread of its own that runs the message loop its events come through.
''' </summary>
Public Class ResponseSourceFixture
    Implements IDisposable

    Public WithEvents RS As TTResponseSource
    Public ReadOnly Settings As New ResponseSourceSettings
    Public ReadOnly Responses As New List(Of String())
    Public ReadOnly Errors As New List(Of TTResponseSourceCodes)
    Public Scans As Integer = 0
    Friend oForm As Form

    Public Sub New()
        Dim oReady As New ManualResetEvent(False)
        Dim oThread As New Thread(Sub()
                                      oForm = New Form
                                      Dim h As IntPtr = oForm.Handle
                                      RS = TTResponseSource.Create("", Settings, oForm, New SortedList(Of String, String))
                                      AddHandler RS.ChannelManager.DevicesChanged, Sub() Interlocked.Increment(Scans)
                                      oReady.Set()
                                      Application.Run()
                                  End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        oReady.WaitOne()
    End Sub

    Private Sub RS_NewResponse(ByRef Source As String, ByRef DeviceID As String, ByRef Response As String) Handles RS.NewResponse
        SyncLock Responses
            Responses.Add({Source, DeviceID, Response})
        End SyncLock
    End Sub

    Private Sub RS_ErrorMessage(ByVal ErrorCode As TTResponseSourceCodes, ByVal Data As String) Handles RS.ErrorMessage
        SyncLock Errors
            Errors.Add(ErrorCode)
        End SyncLock
    End Sub

    ''' <summary>Rescans the devices, as after a USB insertion, and waits until the scan has ended.</summary>
    Public Sub Rescan()
        Dim iScans As Integer = Scans
        RS.WorkNeedsUpdated = True
        Assert.True(WaitFor(Function() Scans > iScans AndAlso RS.Capacity <> 0, 15000), "no device scan")
    End Sub

    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Milliseconds As Integer) As Boolean
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If oWatch.ElapsedMilliseconds > Milliseconds Then Return False
            Thread.Sleep(20)
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        oForm.Invoke(Sub()
                         RS.Dispose()
                         Application.ExitThread()
                     End Sub)
        FTD2XXStandIn.FTDIStandIn.Attach(False)
    End Sub
End Class

''' <summary>The test classes that share the one response source.</summary>
<CollectionDefinition("ResponseSource")>
Public Class ResponseSourceCollection
    Implements ICollectionFixture(Of ResponseSourceFixture)
End Class

<Collection("ResponseSource")>
Public Class ResponseSourceTests

    Private ReadOnly F As ResponseSourceFixture
    Private ReadOnly oRS As TTResponseSource

    Public Sub New(ByVal Fixture As ResponseSourceFixture)
        F = Fixture
        oRS = F.RS
        SyncLock F.Responses
            F.Responses.Clear()
        End SyncLock
    End Sub

    Private Function Responses() As String()()
        SyncLock F.Responses
            Return F.Responses.ToArray()
        End SyncLock
    End Function

    <Fact>
    Public Sub SimulatedDevicesAnswerAMultipleChoicePollUntilItEnds()
        oRS.UseSimulated = True
        oRS.StartPolling(TTResponseSource.TPPollingMode.SingleResponse, "Q1", {"A", "B", "C", "D"})

        Assert.True(ResponseSourceFixture.WaitFor(Function() Responses().Select(Function(r) r(1)).Distinct().Count() >= 3, 10000))
        Assert.All(Responses(), Sub(r)
                                    Assert.Equal("Simulated", r(0))
                                    Assert.Contains(r(2), {"1", "2", "3", "4"})
                                End Sub)

        oRS.EndPolling()
        Thread.Sleep(300)
        Dim iCount As Integer = Responses().Length
        Thread.Sleep(1500)
        oRS.UseSimulated = False
        Assert.Equal(iCount, Responses().Length)
    End Sub

    ''' <summary>
    ''' A USB HID receiver is plugged in, but its library refuses the key that 022 starts it with: 022 drops the
    ''' HID receivers, and with no receiver the capacity is the unlicensed one.
    ''' </summary>
    <Fact>
    Public Sub HIDReceiversAreDroppedAsTheirLibraryRefusesTheKey_NoReceiverGivesTheUnlicensedCapacity()
        FTD2XXStandIn.FTDIStandIn.Attach(False)
        Dim oHID As New HIDStandIn.StandInReceiver("A10001", &H2047, &HFFBF)
        HIDStandIn.HidBus.Plug(oHID)
        Try
            F.Rescan()
        Finally
            HIDStandIn.HidBus.Unplug(oHID)
        End Try
        Assert.Empty(oRS.ChannelManager.RFReceivers)
        Assert.Empty(oRS.ChannelManager.IRReceivers)
        Assert.False(oRS.Unlimited)
        Assert.Equal(5, oRS.Capacity)
    End Sub

    <Fact>
    Public Sub RFReceiverKeyPressesBecomeResponses()
        oRS.UseSimulated = False
        FTD2XXStandIn.FTDIStandIn.Attach(True)
        F.Rescan()
        Assert.Equal(1, oRS.ChannelManager.RFReceivers.Count)
        Assert.Equal("RF", oRS.ChannelManager.RFReceivers(0).Type)
        Assert.Equal(41, oRS.ChannelManager.RFReceivers(0).Channel)

        oRS.StartPolling(TTResponseSource.TPPollingMode.SingleResponse, "Q1", {"A", "B", "C", "D"})
        ' The receiver passes key presses on once the response source has switched it to polling.
        Assert.True(ResponseSourceFixture.WaitFor(Function() FTD2XXStandIn.FTDIStandIn.PressKey("12G45Z", "1") > 0, 10000))
        FTD2XXStandIn.FTDIStandIn.PressKey("1A2B3C", "3")
        FTD2XXStandIn.FTDIStandIn.PressKey("00FF07", "2")

        Assert.True(ResponseSourceFixture.WaitFor(Function() Responses().Length >= 2, 5000))
        Dim r As String()() = Responses()
        Assert.Equal({"0A1B2C", "1A2B3C", "3"}, r(0))
        Assert.Equal({"0A1B2C", "00FF07", "2"}, r(1))
        ' The packet with a bad device ID is dropped and reported.
        SyncLock F.Errors
            Assert.Contains(TTResponseSourceCodes.BadDeviceID, F.Errors)
        End SyncLock

        oRS.EndPolling()
        FTD2XXStandIn.FTDIStandIn.PressKey("1A2B3C", "4")
        Thread.Sleep(500)
        Assert.Equal(2, Responses().Length)

        ' A channel set through the channel manager is the one the receiver reports at the next scan.
        Assert.True(oRS.ChannelManager.RFReceivers(0).SetChannel(26))
        F.Rescan()
        Assert.Equal(26, oRS.ChannelManager.RFReceivers(0).Channel)
    End Sub

    ''' <summary>Starts a test of one question for a list of one participant, Ann (user ID u1), who holds the keypad.</summary>
    Private Sub StartTest(ByVal sKeypad As String, ByVal qParticipants As Queue(Of TTParticipant))
        Dim oList As New TTParticipantList()
        Dim oPart As TTParticipant = oList.AddParticipant()
        oPart.FirstName = "Ann"
        oPart.Userinfo = "u1"
        oPart.Register(sKeypad)
        oPart.AssignDeviceID(sKeypad)
        Dim oTest As New TTSession(TTSessionType.TorleVia)
        oTest.ApplyParticipantList(oList)
        oTest.AddQuestion(eQuestionType.SingleResponse)
        oRS.StartTestPolling(qParticipants, oTest, "Quiz", TTResponseSource.TPPollingMode.TestData, 0, 0, 0, False, "", New List(Of String), True)
    End Sub

    ''' <summary>A test message of the keypad, as its receiver passes it on.</summary>
    Private Sub TestMessage(ByVal sKeypad As String, ByVal SubCommand As Byte, ByVal Data As Byte())
        GetType(TTResponseSource).GetMethod("oHIDDevices_TestMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oRS, {New NXTTestResponseEventArgs("R1", sKeypad, Data, SubCommand, 0)})
    End Sub

    ''' <summary>The login of a keypad to a test: version 1.0.0, language ENG.</summary>
    Private ReadOnly aLogin As Byte() = {0, 0, 0, 0, 0, 0, 0, 0, 1, 0, 0, AscW("E"c), AscW("N"c), AscW("G"c)}

    ''' <summary>
    ''' The receiver library for USB HID receivers has not started (it refuses the key, as here): a keypad's
    ''' login to a test is still answered, through the other receivers.
    ''' </summary>
    <Fact>
    Public Sub AKeypadLogsInToATestWithoutTheHIDLibrary()
        StartTest("123456", New Queue(Of TTParticipant))
        Try
            TestMessage("123456", &HF1, aLogin)
        Finally
            oRS.EndPolling()
            oRS.ClearTestInfo()
        End Try
    End Sub

    <Fact>
    Public Sub AKeypadWithLettersInItsIDLogsInToATest()
        Dim sLoggingIn As String = Nothing
        Dim oHandler As TTResponseSource.LoggingInEventHandler = Sub(sDeviceID) sLoggingIn = sDeviceID
        AddHandler oRS.LoggingIn, oHandler
        StartTest("1A2B3C", New Queue(Of TTParticipant))
        Try
            TestMessage("1A2B3C", &HF1, aLogin)
            Assert.True(ResponseSourceFixture.WaitFor(Function() sLoggingIn = "1A2B3C", 5000))
        Finally
            RemoveHandler oRS.LoggingIn, oHandler
            oRS.EndPolling()
            oRS.ClearTestInfo()
        End Try
    End Sub

    ''' <summary>During a test a keypad logs in and sends its user ID: the participant holding the keypad is queued for recording.</summary>
    <Fact>
    Public Sub AKeypadSendingItsUserIDDuringATestQueuesItsParticipant()
        Dim qParticipants As New Queue(Of TTParticipant)
        StartTest("1A2B3C", qParticipants)
        Try
            TestMessage("1A2B3C", &HF1, aLogin)
            TestMessage("1A2B3C", &HF3, Text.Encoding.ASCII.GetBytes("u1"))
            Assert.Equal("1A2B3C", Assert.Single(qParticipants).AssignedDeviceID)
        Finally
            oRS.EndPolling()
            oRS.ClearTestInfo()
        End Try
    End Sub
End Class
