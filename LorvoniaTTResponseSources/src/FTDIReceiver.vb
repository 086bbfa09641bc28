Imports System.Threading

''' <summary>
''' Wraps one USB receiver reached through the FTDIAccess calls. The constructor identifies and
''' opens the device, and Open() configures it and probes its version. The Start* functions program
''' the receiver and launch PollThread. PollThread waits for incoming bytes, calls the parameterless
''' Read() to cut frames out of bReadBuffer into the queues, and then empties those queues by
''' raising events or handing them to Parent. Every command goes through Write, which needs _IsOpen,
''' so Open must succeed before anything is sent.
''' </summary>
Class FTDIReceiver
    Implements iReceiver
    ' General
    Private _Index As Integer = 0
    ''' <summary>
    ''' Filled only when the Type property is read, which Open does in its Select Case. Until then
    ''' it is "", so the "IR" checks in Write and Channel do not match.
    ''' </summary>
    Private _Type As String = ""
    Private _Description As String = ""
    ''' <summary>
    ''' Holds three ASCII characters after a successful get or set, for example "007"; it stays
    ''' "n/a" when no digit run is found.
    ''' </summary>
    Private _Channel As String = "n/a"
    ''' <summary>
    ''' Serial string read from the device EEPROM during construction; it is left as 64 spaces if
    ''' FT_EE_ReadEx throws.
    ''' </summary>
    Private _USBSerialNumber As String = ""
    ''' <summary>
    ''' First six characters of the EEPROM user area, taken in Open. This, not the USB serial, is
    ''' what the SerialNumber property returns and what test event args carry.
    ''' </summary>
    Private _ReceiverId As String = ""
    ''' <summary>
    ''' Set first to the handle of the temporary description-based open, which is closed again. Open
    ''' replaces it with the handle from FT_OpenByIndex, and all I/O uses that one.
    ''' </summary>
    Private _Handle As Integer = 0
    Private _Version As String = "n/a"
    ''' <summary>
    ''' Once True, later Opens skip the baud/version probe and only restore the baud rate it chose.
    ''' </summary>
    Private _RFVersionDetermined As Boolean = False
    Private _IsOpen As Boolean = False

    Private _IsLegacy As Boolean = False
    ''' <summary>
    ''' Set by SetCommandMode and cleared by SetDataMode; SetDataMode sends nothing when this is
    ''' already False.
    ''' </summary>
    Private _InCommandMode As Boolean = False
    Private _RcvEvent As Integer
    Private _StopEvent As Integer
    Private _ExitEvent As Integer
    ''' <summary>
    ''' Three slots: receive, stop and exit events. PollThread waits only on the first two, and
    ''' EndPolling signals slot 1. A 0 in slot 0 means CreateEvent failed, which switches PollThread
    ''' to timed reads.
    ''' </summary>
    Private _EventHandles(2) As Integer
    ''' <summary>
    ''' Loop condition of PollThread. The Start* functions set it and EndPolling clears it before
    ''' signalling the stop event.
    ''' </summary>
    Private _PollingOpen As Boolean = False
    Private _PollBuffer As String = ""
    ''' <summary>
    ''' True while Write waits for its one-byte ACK/NAK. The poll-thread Read() skips its device
    ''' read meanwhile, so the reply byte is not consumed as frame data.
    ''' </summary>
    Private _WaitingForResponse As Boolean = False
    Private _PollThread As Thread

    ''' <summary>
    ''' Supplies the receive-mode settings used by StartReceiving and the RaiseTest* methods
    ''' PollThread forwards test items to; StartReceiving returns False early when it is Nothing.
    ''' </summary>
    Private Parent As RIDevices

    Const MAXRETRIES As Integer = 3
    ''' <summary>
    ''' Outgoing command frames built here start with STX and end with ETX, and Read() looks for STX
    ''' to find the start of each incoming frame.
    ''' </summary>
    Friend Const CharSTX As Integer = 2
    Friend Const CharETX As Integer = 3
    ''' <summary>
    ''' Write reads one byte after each send: ACK means accepted, NAK means refused, and anything
    ''' else triggers a resend.
    ''' </summary>
    Const CharACK As Integer = 6
    Const CharNAK As Integer = &H15

    ''' <summary>
    ''' Command constants fill the second byte of a frame and mode constants the third. Several
    ''' share a value (&amp;H63, &amp;H70, &amp;H75), so meaning depends on position.
    ''' </summary>
    Const CommandConfigure As Integer = &H63 'configure
    Const ModeSetConfiguration As Integer = &H30 'set configuration
    Const ModeGetConfiguration As Integer = &H31 'get configuration

    Const CommandPoll As Integer = &H70 'poll
    Const ModeStopPoll As Integer = &H30 'stop poll
    Const ModeStartPoll As Integer = &H31 'start poll
    Const ModeStartCorrectPoll As Integer = &H32 'start poll with correct response
    Const ModeStreamData As Integer = &H73 'stream data
    Const ModeTestData As Integer = &H74

    Const CommandMatch As Integer = &H6D 'match
    Const ModeStopMatching As Integer = &H30 'stop matching
    Const ModeStartMatching As Integer = &H31 'start matching

    Const CommandData As Integer = &H64 'data
    Const CommandUserData As Integer = &H65 'user data
    Const ModeAllowUserData As Integer = &H31 'allow user data
    Const ModeDenyUserData As Integer = &H30 'deny user data
    Const CommandUserDataAck As Integer = &H75 'user data ack

    Const CommandVersion As Integer = &H76 'version
    Const ModeGetVersion As Integer = &H30 'get version

    Const CommandKeypadEE As Integer = &H75 'keypad ee
    Const ModeSetKeypadEE As Integer = &H30 'set keypad ee
    Const ModeGetKeypadEE As Integer = &H31 'get keypad ee

    ''' <summary>
    ''' Mode selectors that go in the third byte after CommandPoll in the newer protocol, usually
    ''' through slot 2 of StartNewPollModeCommand/EndNewPollModeCommand.
    ''' </summary>
    Const CommandAllOffOn As Integer = &H33 'all-off
    Const CommandCommandDataMode As Integer = &H63 'command/data mode
    Const CommandKeyData As Integer = &H6B 'key-data mode
    Const CommandMultiDigit As Integer = &H6D 'multi-digit mode
    Const CommandPresentation As Integer = &H70 'presentation mode
    Const CommandSingleDigitTestData As Integer = &H74 'single-digit test data mode
    Const CommandQuestionData As Integer = &H71 'question data
    Const CommandNXTFeedback As Integer = &H80  'Feedback
    Const CommandAlphaData As Integer = &H61  'Alpha Data
    Const CommandNXTAlphaData As Integer = &H94  'NXT Alpha Data
    Const CommandStreamData As Integer = &H7A 'stream data
    Const CommandCorrectPollData As Integer = &H64 'correct data
    Const CommandMultiDigitTestData As Integer = &H78 'multi-digit test data mode
    Const CommandSpecialUserDataAck As Integer = &H75 'special user data acknowledgment
    Const CommandZeroBased As Integer = &H91
    Const CommandDuplicates As Integer = &H92

    Const ModeAllow As Integer = &H31 'allow mode
    Const ModeDeny As Integer = &H30 'deny mode

    Const ModeCommand As Integer = &H30 'command mode
    Const ModeData As Integer = &H31 'data mode
    Const ModeDisableAll As Integer = &H30 'disable all mode
    Const ModeEnableAll As Integer = &H31 'enabled all mode

    ''' <summary>
    ''' Prebuilt command frames passed to Write. The last three are templates whose slots are
    ''' overwritten in place before each send, so a value written stays in the shared array until
    ''' the next call changes it.
    ''' </summary>
    Private RcvrCommandStartPoll() As Byte = New Byte() {CharSTX, CommandPoll, ModeStartPoll, CharETX}
    Private RcvrCommandStartPollNoAck() As Byte = New Byte() {CharSTX, CommandPoll, ModeStreamData, CharETX}
    Private RcvrCommandStartPollTest() As Byte = New Byte() {CharSTX, CommandPoll, ModeTestData, &H30, &H35, &H30, &H30, CharETX}
    Private RcvrCommandEndPoll() As Byte = New Byte() {CharSTX, CommandPoll, ModeStopPoll, CharETX}
    Private RcvrCommandStartUserData() As Byte = New Byte() {CharSTX, CommandUserData, ModeAllowUserData, CharETX}
    Private RcvrCommandEndUserData() As Byte = New Byte() {CharSTX, CommandUserData, ModeDenyUserData, CharETX}
    Private RcvrCommandStartMatch() As Byte = New Byte() {CharSTX, CommandMatch, ModeStartMatching, CharETX}
    Private RcvrCommandEndMatch() As Byte = New Byte() {CharSTX, CommandMatch, ModeStopMatching, CharETX}
    Private RcvrCommandCommandMode() As Byte = New Byte() {CharSTX, CommandPoll, CommandCommandDataMode, ModeCommand, CharETX}
    Private RcvrCommandDataMode() As Byte = New Byte() {CharSTX, CommandPoll, CommandCommandDataMode, ModeData, CharETX}
    Private RcvrCommandAllOff() As Byte = New Byte() {CharSTX, CommandPoll, CommandAllOffOn, ModeDisableAll, CharETX}
    Private RcvrCommandGetChannel() As Byte = New Byte() {CharSTX, CommandConfigure, ModeGetConfiguration, CharETX}
    Private RcvrCommandGetVersion() As Byte = New Byte() {CharSTX, CommandVersion, ModeGetVersion, CharETX}
    ''' <summary>
    ''' Slot 2 is a placeholder that SetPollingMode fills with the mode byte to allow;
    ''' EndNewPollModeCommand below is its deny counterpart, also used by EndPolling.
    ''' </summary>
    Private StartNewPollModeCommand() As Byte = New Byte() {CharSTX, CommandPoll, 0, ModeAllow, CharETX}
    Private EndNewPollModeCommand() As Byte = New Byte() {CharSTX, CommandPoll, 0, ModeDeny, CharETX}
    ''' <summary>
    ''' Slots 3 to 5 receive the three ASCII channel digits from the Channel setter, right-aligned
    ''' and padded with "0".
    ''' </summary>
    Private SetChannelCommand() As Byte = New Byte() {CharSTX, CommandConfigure, ModeSetConfiguration, 0, 0, 0, CharETX}


    ''' <summary>
    ''' Reassembly state for one multi-frame transfer from one device, keyed by device ID in
    ''' oLargePackets so interleaved transfers from several devices stay apart.
    ''' </summary>
    Private Class Packet
        Friend Enum ePacketStatus
            Malformed = -1
            Clear = 0
            InProgress = 1
            Complete = 2
        End Enum
        Friend DeviceID As String = ""
        ''' <summary>
        ''' Allocated on the header frame with upper bound iLength + 16; data frames are copied in
        ''' at Index.
        ''' </summary>
        Friend oData() As Byte
        Friend iLength As Integer = 0
        Friend iCheckSum As Integer = 0
        ''' <summary>
        ''' Sequence number expected for the next data frame. A fresh packet starts at 0 and the
        ''' header moves it to 1, so the first data frame must carry number 1.
        ''' </summary>
        Friend iMsgNbr As Integer = 0
        ''' <summary>
        ''' Count of data bytes copied into oData so far. It is both the write position and the
        ''' number of bytes the checksum covers.
        ''' </summary>
        Friend Index As Integer = 0
        Friend ControlNumber As String = ""
        Friend Type As ReturnType
        Friend iLocation As Integer = 0
        Friend Status As ePacketStatus

        ''' <summary>
        ''' Adds the first Index bytes of oData and compares the sum modulo 256 with iCheckSum from
        ''' the trailer. Example: bytes 200 and 100 sum to 300, 300 Mod 256 = 44, so iCheckSum must
        ''' be 44.
        ''' </summary>
        Friend Function CheckSumPassed() As Boolean
            Dim j As Integer = 0, sum As Integer = 0
            For j = 0 To Index - 1
                sum += oData(j)
            Next
            If sum Mod 256 = iCheckSum Then Return True
            Return False
        End Function
        ''' <summary>
        ''' State machine driven by the frame's sequence number. 0 is a header that sets length and
        ''' control number or location, &amp;H64AB or &amp;HFFFF is the trailer carrying the
        ''' checksum, and the expected iMsgNbr is a data frame. Any other number marks the packet
        ''' Malformed, and the caller then discards it.
        ''' </summary>
        Friend Sub AddToPacket(ByVal iType As ReturnType, ByVal MsgID As Integer, ByVal bTemp() As Byte)
            Type = iType
            If MsgID = 0 Then
                ' A header needs four length digits plus either one location byte (TestResponse,
                ' at least 5 bytes) or an eight-byte control number (at least 12 bytes).
                If bTemp.Length < If(iType = ReturnType.TestResponse, 5, 12) Then
                    Status = ePacketStatus.Malformed
                    Return
                End If
                DeviceID = DeviceID
                iMsgNbr += 1
                iLength = 0
                ' Decimal length from four ASCII digits. Example: "0123" is 48,49,50,51, which
                ' goes 0, then 1, then 12, then 123.
                If iType = ReturnType.UserData OrElse iType = ReturnType.SingleDigitTestData Then
                    iLength = bTemp(0) - 48
                    iLength *= 10
                    iLength += bTemp(1) - 48
                    iLength *= 10
                    iLength += bTemp(2) - 48
                    iLength *= 10
                    iLength += bTemp(3) - 48
                Else
                    ' Other types weight each digit by 16 after subtracting 48. Example: "0100"
                    ' gives 0, 1, 16, 256.
                    iLength = bTemp(0) - 48
                    iLength *= 16
                    iLength += bTemp(1) - 48
                    iLength *= 16
                    iLength += bTemp(2) - 48
                    iLength *= 16
                    iLength += bTemp(3) - 48
                End If
                Dim iMaxLength As Integer = If(iType = ReturnType.UserData OrElse iType = ReturnType.SingleDigitTestData, 9999, &HFFFF)
                ' A byte below "0" makes the value negative, which fails this check; each type's
                ' ceiling keeps oData bounded.
                If iLength < 0 OrElse iLength > iMaxLength Then
                    iLength = 0
                    Status = ePacketStatus.Malformed
                    Return
                End If
                ' TestResponse headers carry a location byte at offset 4 where other types carry
                ' the control number.
                If Type = ReturnType.TestResponse Then
                    iLocation = bTemp(4)
                Else
                    ControlNumber = System.Text.Encoding.ASCII.GetString(bTemp, 4, 8)
                End If
                ' Upper bound iLength + 16 gives iLength + 17 bytes of room, so data frames may
                ' deliver up to 17 bytes beyond the declared length before the bounds check
                ' rejects them.
                ReDim oData(iLength + 16)
                Status = ePacketStatus.InProgress
            ElseIf MsgID = &H64AB OrElse MsgID = &HFFFF Then 'Final Packet
                If bTemp.Length < 4 Then
                    Status = ePacketStatus.Malformed
                    Return
                End If
                iCheckSum = bTemp(3)
                If Status = ePacketStatus.InProgress Then
                    Status = ePacketStatus.Complete
                Else
                    Status = ePacketStatus.Malformed
                End If
            ElseIf MsgID = iMsgNbr Then 'Next Packet in sequence
                ' Rejects data frames that come before any header (oData Nothing) or that would
                ' overrun the allocated buffer.
                If oData Is Nothing OrElse Index + bTemp.Length > oData.Length Then
                    Status = ePacketStatus.Malformed
                    Return
                End If
                Array.Copy(bTemp, 0, oData, Index, bTemp.Length)
                Index += bTemp.Length
                iMsgNbr += 1
                Status = ePacketStatus.InProgress
            ElseIf iMsgNbr = 0 Then 'cancel
                Status = ePacketStatus.Malformed 'Malformed, but nothing is returned
            Else
                Status = ePacketStatus.Malformed
            End If
        End Sub
    End Class
    ''' <summary>
    ''' One decoded item queued by Read() and consumed by PollThread. Type may be a remapped
    ''' ReturnType, not the wire type. ControlNumber is set only on the SingleDigitTestData
    ''' reassembly path and is Nothing otherwise.
    ''' </summary>
    Private Class Message
        Public ID As String
        Public Data As String
        Public Type As ReturnType
        Public Seq As Integer
        Public ControlNumber As String
        ''' <summary>
        ''' The ByRef parameters are only copied into fields; Seq defaults to 0 because no caller in
        ''' this class passes MsgID.
        ''' </summary>
        Public Sub New(ByRef sID As String, ByRef bType As ReturnType, ByRef sData As String, Optional ByVal MsgID As Integer = 0)
            ID = sID
            Type = bType
            Data = sData
            Seq = MsgID
        End Sub
    End Class
    Friend Enum NXTTestCommandModes As Byte
        Command = &H54
        Request = &HF1
        Version = &HF2
        UserID = &HF3
        Questions = &HF4
        Description = &HF5
        Block = &H87
        Results = &HF6
        TestReceived = &H76
    End Enum

    ' Return Types
    Private Enum ReturnType As Byte
        ''' <summary>
        ''' Values match the second byte of an incoming frame, on which Read() dispatches. Read also
        ''' reuses members as Message.Type after remapping, for example QuestionData frames are
        ''' queued as Feedback.
        ''' </summary>
        LegacyKeyData = &H64
        KeyData = &H6B      '   Single Digit
        UserData = &H65     '   Special - Tabs (EOT-based)
        MultiDigitData = &H6D  '   Multi-Digit - Concatenate
        SingleDigitTestData = &H74 '    Special - EOT Tab Based
        PresentationData = &H70 ' Presentation
        QuestionData = &H71 ' Question/Response
        AlphaData = &H61 'Alpha
        MultiDigitTestData = &H78
        NXTAlphaData = &H94
        ''' <summary>
        ''' Read() splits one frame of this type into two messages: a 15-character StudentID and a
        ''' one-character KeyData.
        ''' </summary>
        KeyDataEnh = &H84 'Version 5 key data with serial number.
        HIDVer = Asc("V") '86 'V
        UserArea = Asc("C") '67 'C
        PresenterCmd = Asc("p") '112 'p
        EraseMsg = Asc("N") '78 'N
        TestMsg = &H81
        TestSend = Asc("v") '118 'v
        TestResults = &HF6
        TestResponse = &H82
        TestBlock = &H87

        'Pres Cmd Responses
        MultiDigit = Asc("x") '120 'x
        Fraction = Asc("y") '121 'y
        Feedback = &H80
        Equation = &H85
        Essay = &H86
        StudentID_Wakeup = &H88
        MultiAlpha = &H89
        MultiRsp_Numeric = &H8A
        MultiRsp_Alpha = &H8B
        True_False = &H8C
        Single_Numeric = &H8E
        Single_Alpha = &H8F
        StudentID = &H90


    End Enum
    ''' <summary>
    ''' All these events are raised from inside PollThread, so handlers run on the poll thread, not
    ''' on the caller's thread.
    ''' </summary>
    Public Event Feedback(ByRef Sender As iReceiver, ByVal ID As String, ByVal Value As String) Implements iReceiver.Feedback
    Public Event Response(ByRef Sender As iReceiver, ByVal ID As String, ByVal Value As String) Implements iReceiver.Response
    Public Event MultiDigitResponse(ByRef Sender As iReceiver, ByVal ID As String, ByVal Value As String) Implements iReceiver.MultiDigitResponse
    Public Event UserData(ByRef Sender As iReceiver, ByVal ID As String, ByVal MsgID As String, ByVal FirstName As String, ByVal LastName As String, ByVal StudentID As String) Implements iReceiver.UserData
    Public Event TestData(ByRef Sender As iReceiver, ByVal ID As String, ByVal MsgID As String, ByVal Responses() As String) Implements iReceiver.TestData
    Public Event PresentationData(ByRef Sender As iReceiver, ByVal ID As String, ByVal Value As String) Implements iReceiver.PresentationData
    Public Event PacketError(ByRef Sender As iReceiver, ByVal Data As String) Implements iReceiver.PacketError
    ''' <summary>
    ''' Set by the Channel getter after its first query attempt, successful or not; later gets
    ''' return the cached _Channel without talking to the device.
    ''' </summary>
    Private bStillGood As Boolean = False
    ''' <summary>
    ''' Set when identification or opening fails; nothing in this class clears it once set.
    ''' </summary>
    Private bDisabled As Boolean = False
    ''' <summary>
    ''' Holds one reassembly Packet per six-character device ID; entries are removed on completion,
    ''' on a malformed frame and on cancel.
    ''' </summary>
    Private oLargePackets As New Dictionary(Of String, Packet)
    ''' <summary>
    ''' Creates an empty Packet (iMsgNbr 0, Status Clear) the first time an ID is seen, so a header
    ''' always finds fresh state after a removal.
    ''' </summary>
    Private Function GetPacket(ByVal DeviceID As String) As Packet
        If Not oLargePackets.ContainsKey(DeviceID) Then oLargePackets.Add(DeviceID, New Packet)
        Return oLargePackets.Item(DeviceID)
    End Function

    ''' <summary>
    ''' These queues are filled by Read() and emptied by PollThread right after it on the same
    ''' thread, in the order shown there.
    ''' </summary>
    Private oMessages As New Queue(Of Message)
    Private oTestMessages As New Queue(Of NXTTestResponseEventArgs)
    Private oTestblock As New Queue(Of NXTTestResponseEventArgs)
    Private oTestResponse As New Queue(Of NXTTestResponseEventArgs)
    Private oTestSend As New Queue(Of NXTTestResponseEventArgs)
    Private oOutgoing As New Queue(Of Byte())

    ''' <summary>
    ''' Upper bound 8192 gives 8193 bytes. iReadStart is where the next device read lands after an
    ''' incomplete frame has been moved to the front.
    ''' </summary>
    Private bReadBuffer(8192) As Byte
    Private iReadStart As Integer = 0 'Place to start

    ''' <summary>
    ''' Device ID to time. A TestSend trailer that arrives without a header is answered with a good
    ''' result only if that device's entry is under 5 seconds old.
    ''' </summary>
    Private oRememberedGoodChecksums As New SortedList(Of String, Date)

    ''' <summary>
    ''' Looks up the device description by index, with retries, then opens by that description only
    ''' long enough to read the EEPROM strings, and closes it again. It then stores index,
    ''' description and serial, creates the events and calls Open, which reopens by index. Any
    ''' failure before storing sets bDisabled and returns, leaving the events uncreated.
    ''' </summary>
    Friend Sub New(ByVal Index As Integer, ByVal oRIDevice As RIDevices)
        Parent = oRIDevice
        Dim Device As Integer
        Dim structFT_PROGRAM_DATA As FTDIAccess.FT_PROGRAM_DATA
        Dim SerialNumber As String
        Dim Manufacturer As String
        Dim ManufacturerId As String
        Dim Description As String

        ' The native string calls write into caller-supplied buffers, so each string is pre-sized
        ' to 64 characters.
        Manufacturer = Space(64)
        ManufacturerId = Space(64)
        Description = Space(64)
        SerialNumber = Space(64)

        structFT_PROGRAM_DATA.Signature1 = 0
        structFT_PROGRAM_DATA.Signature2 = &HFFFFFFFF   'implicitly converts to negative 1 in Microsoft VB.NET
        structFT_PROGRAM_DATA.Version = &H2

        Dim sRet As String = Space(64)
        FTDIAccess.FT_Status = FTDIAccess.FT_GetDeviceString(Index, sRet, &H40000002)
        If FTDIAccess.FT_Status <> FTDIAccess.FT_OK Then
            Dim i As Integer = 0
            ' Up to five more attempts, 100 ms apart, so a slow device gets about half a second
            ' before the receiver is disabled.
            While FTDIAccess.FT_Status <> FTDIAccess.FT_OK And i < 5
                i += 1
                Thread.Sleep(100)
                FTDIAccess.FT_Status = FTDIAccess.FT_GetDeviceString(Index, sRet, &H40000002)
            End While
            If FTDIAccess.FT_Status <> FTDIAccess.FT_OK Then
                bDisabled = True
                Exit Sub
            End If
        End If
        ' Keeps only the text before the first NUL the native call wrote into the space-filled
        ' buffer.
        FTDIAccess.FT_Description = Left(sRet, InStr(1, sRet, Chr(0)) - 1)

        FTDIAccess.FT_Status = FTDIAccess.FT_OpenByDescription(FTDIAccess.FT_Description, 2, Device)

        If FTDIAccess.FT_Status <> FTDIAccess.FT_OK Then
            bDisabled = True
            Exit Sub
        End If
        Thread.Sleep(100)


        ' An exception from the EEPROM read is swallowed; the four strings then keep their
        ' 64-space contents and construction goes on.
        Try
            FTDIAccess.FT_Status = FTDIAccess.FT_EE_ReadEx(Device, structFT_PROGRAM_DATA,
                                                            Manufacturer,
                                                            ManufacturerId,
                                                            Description,
                                                            SerialNumber)

        Catch ex As Exception
        End Try
        ' The temporary handle is released here; Open later gets the working handle from
        ' FT_OpenByIndex.
        FTDIAccess.FT_Status = FTDIAccess.FT_Close(Device)

        If FTDIAccess.FT_Status <> FTDIAccess.FT_OK Then
            bDisabled = True
            Exit Sub
        End If

        _Index = Index
        _Handle = Device
        _Description = Description
        _USBSerialNumber = SerialNumber


        Try
            ' Win32 CreateEvent arguments: no security attributes, auto-reset, initially
            ' unsignalled, empty name.
            _RcvEvent = FTDIAccess.CreateEvent(0, 0, 0, "")
            _StopEvent = FTDIAccess.CreateEvent(0, 0, 0, "")
            _ExitEvent = FTDIAccess.CreateEvent(0, 0, 0, "")
        Catch ex As Exception ' no kernel32 events (Mono): PollThread reads on a timer
        End Try
        ' When CreateEvent failed these slots stay 0, and PollThread tests slot 0 to choose
        ' between timed and event-driven reads.
        _EventHandles(0) = _RcvEvent
        _EventHandles(1) = _StopEvent
        _EventHandles(2) = _ExitEvent
        ' Opening here runs the first configuration and the baud/version probe during
        ' construction.
        Open()
    End Sub

    Public ReadOnly Property Disabled() As Boolean
        Get
            Return bDisabled
        End Get
    End Property

    ''' <summary>
    ''' While polling, or after one query attempt, the getter returns the cached value so no
    ''' configuration exchange runs while the poll thread is reading. Otherwise it opens the device,
    ''' enters command mode on non-legacy receivers, sends the get-configuration frame and reads the
    ''' reply.
    ''' </summary>
    Public Property Channel() As String Implements iReceiver.Channel
        Get
            If _PollingOpen Or bStillGood Then Return _Channel
            Dim Buffer As String = ""
            If Open() Then
                If _Type = "IR" Then Return "n/a"
                If Not _IsLegacy Then SetCommandMode()

                _Channel = "n/a"
                ' Takes the first digit in the reply that has at least three characters from its
                ' position to the end. Example: a buffer whose first digit is at index 2, followed
                ' by "41", yields "041".
                If Write(RcvrCommandGetChannel) Then
                    If Read(Buffer) Then
                        For strpos As Integer = 0 To Buffer.Length - 1
                            If IsNumeric(Buffer.Substring(strpos, 1)) Then
                                If strpos + 3 <= Buffer.Length Then
                                    _Channel = Buffer.Substring(strpos, 3)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            bStillGood = True
            Return _Channel
        End Get
        Set(ByVal Value As String)
            ' IR receivers have no channel, so the setter does nothing for them.
            If _Type = "IR" Then Exit Property
            Try

                ' The poll thread is suspended while command frames are exchanged so it cannot
                ' pick up the ACK; Finally always resumes it, even after a swallowed exception.
                If Not (_PollThread Is Nothing) AndAlso _PollThread.IsAlive Then _PollThread.Suspend()

                ' Accepts numeric text with a value from 1 to 82 inclusive; anything else leaves
                ' the device and _Channel unchanged.
                If IsNumeric(Value) AndAlso Val(Value) > 0 And Val(Value) < 83 Then
                    Dim allbytes() As Byte
                    ' Digits are right-aligned into slots 3 to 5 over a "000" base. Example: "7"
                    ' gives "007" and "42" gives "042"; since Value is at most 82 here, the
                    ' three-byte case needs leading zeros such as "042".
                    allbytes = System.Text.Encoding.UTF8.GetBytes(Value)
                    SetChannelCommand(3) = &H30
                    SetChannelCommand(4) = &H30
                    SetChannelCommand(5) = &H30

                    Select Case allbytes.Length
                        Case 1
                            SetChannelCommand(5) = allbytes(0)
                        Case 2
                            SetChannelCommand(5) = allbytes(1)
                            SetChannelCommand(4) = allbytes(0)
                        Case 3
                            SetChannelCommand(5) = allbytes(2)
                            SetChannelCommand(4) = allbytes(1)
                            SetChannelCommand(3) = allbytes(0)
                    End Select

                    If Not _IsLegacy Then
                        SetCommandMode()
                    End If

                    If Write(SetChannelCommand) Then
                        ' The cached channel takes the new digits whether or not the device ACKed
                        ' the set command.
                        _Channel = Chr(SetChannelCommand(3)) & Chr(SetChannelCommand(4)) & Chr(SetChannelCommand(5))
                    Else
                        _Channel = Chr(SetChannelCommand(3)) & Chr(SetChannelCommand(4)) & Chr(SetChannelCommand(5))
                    End If
                End If
            Catch
            Finally
                If Not (_PollThread Is Nothing) AndAlso _PollThread.IsAlive Then _PollThread.Resume()
            End Try
        End Set
    End Property

    Public ReadOnly Property Description() As String Implements iReceiver.Description
        Get
            Return _Description
        End Get
    End Property

    Public ReadOnly Property IsOpen() As Boolean Implements iReceiver.IsOpen
        Get
            Return _IsOpen
        End Get
    End Property

    ''' <summary>
    ''' Returns the receiver ID from the EEPROM user area; the USB serial is exposed separately as
    ''' USBSerialNumber.
    ''' </summary>
    Public ReadOnly Property SerialNumber() As String Implements iReceiver.SerialNumber
        Get
            Return _ReceiverId
        End Get
    End Property


    ''' <summary>
    ''' Derived from the EEPROM description: only text containing "IR Receiver" gives "IR", and
    ''' every other description gives "RF". Reading this property also refreshes _Type, which Write
    ''' and Channel test.
    ''' </summary>
    Public ReadOnly Property Type() As String Implements iReceiver.Type
        Get
            If _Description.IndexOf("IR Receiver") > -1 Then
                _Type = "IR"     'IR only
            ElseIf _Description.IndexOf("RF Receiver") > -1 Then
                If _IsLegacy Then
                    _Type = "RF"        'RF and IR
                Else
                    _Type = "RF"
                End If
            ElseIf _Description.IndexOf("LR Receiver") > -1 Then
                _Type = "RF"
            Else
                _Type = "RF"
            End If
            Return _Type
        End Get
    End Property

    Public ReadOnly Property USBSerialNumber() As String Implements iReceiver.USBSerialNumber
        Get
            Return _USBSerialNumber
        End Get
    End Property

    ''' <summary>
    ''' Opens the device if needed and reads the user-area text afresh on each get; returns "" if
    ''' the open fails.
    ''' </summary>
    Public ReadOnly Property UserArea() As String Implements iReceiver.UserArea
        Get
            If Open() Then
                Return ReadUserArea()
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Before the RF probe has run, a get calls Open, which may run the probe, and then returns
    ''' whatever _Version holds. After the probe, the cached value is returned without touching the
    ''' device.
    ''' </summary>
    Public ReadOnly Property Version() As String Implements iReceiver.Version
        Get
            If _RFVersionDetermined = False Then
                If Open() Then
                    Return _Version
                Else
                    Return "n/a"
                End If
            Else
                Return _Version
            End If
        End Get
    End Property

    ''' <summary>
    ''' Aborts the poll thread first so it stops reading the handle before it is closed. If FT_Close
    ''' fails, the result is False and _IsOpen stays True.
    ''' </summary>
    Public Function Close() As Boolean Implements iReceiver.Close
        If Not _PollThread Is Nothing AndAlso _PollThread.IsAlive Then _PollThread.Abort()
        If _IsOpen Then
            FTDIAccess.FT_Status = FTDIAccess.FT_Close(_Handle)
            If FTDIAccess.FT_Status <> FTDIAccess.FT_OK Then Return False
            _IsOpen = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears the loop flag, then signals the stop event so a PollThread blocked in
    ''' WaitForMultipleObjects wakes and sees the flag. The 10 ms pause gives it time to leave
    ''' before stop frames go out: a single end-poll for legacy receivers, or all-off plus disabling
    ''' key data otherwise. Both FIFOs are purged last so leftover replies do not reach the next
    ''' session.
    ''' </summary>
    Public Function EndPolling() As Boolean Implements iReceiver.EndPolling
        _PollingOpen = False
        If _EventHandles(1) <> 0 Then FTDIAccess.SetEvent(_EventHandles(1))
        Thread.Sleep(10)
        If _IsLegacy Then
            Write(RcvrCommandEndPoll)
        Else
            SetCommandMode()
            Write(RcvrCommandAllOff)
            EndNewPollModeCommand(2) = CommandKeyData
            Write(EndNewPollModeCommand)
        End If
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_TX)
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        Return True
    End Function

    ''' <summary>
    ''' Does nothing when already open and returns True. Otherwise it opens by index, resets the
    ''' device, sets 8N1 and the timeouts, reads the receiver ID, and selects the baud rate by
    ''' receiver type.
    ''' </summary>
    Public Function Open() As Boolean Implements iReceiver.Open
        If Not _IsOpen Then
            Thread.Sleep(100)
            ' A failed open marks the receiver disabled and returns False with _IsOpen unchanged.
            FTDIAccess.FT_Status = FTDIAccess.FT_OpenByIndex(_Index, _Handle)
            If FTDIAccess.FT_Status <> FTDIAccess.FT_OK Then
                If Not bDisabled Then
                    bDisabled = True
                End If
                Return False
            End If
            _IsOpen = True

            ' Reset device
            FTDIAccess.FT_Status = FTDIAccess.FT_ResetDevice(_Handle)
            ' Short pause after the reset before the line settings are applied.
            Thread.Sleep(10)
            If FTDIAccess.FT_Status = FTDIAccess.FT_OK Then
                ' Set data characteristics - Data bits, Stop bits, Parity
                FTDIAccess.FT_Status = FTDIAccess.FT_SetDataCharacteristics(_Handle, FTDIAccess.FT_DATA_BITS_8, FTDIAccess.FT_STOP_BITS_1, FTDIAccess.FT_PARITY_NONE)
                If (FTDIAccess.FT_Status <> FTDIAccess.FT_OK) Then
                    'Not a fatal error - 9600, 8, n, 1 appears to be the default
                End If

                ' Set read timeout 200ms, write timeout 500ms
                FTDIAccess.FT_Status = FTDIAccess.FT_SetTimeouts(_Handle, 200, 500)
                If (FTDIAccess.FT_Status <> FTDIAccess.FT_OK) Then
                    'Not a fatal error
                End If
            Else
                ' FT_ResetDevice FAILED!
                Close()
                ' A failed reset closes the handle again and reports failure; the receiver is not
                ' marked disabled here.
                Return False
            End If


            Dim i As Integer
            Dim sTemp As String = ""

            ' The receiver ID needs at least six user-area characters; a shorter read leaves the
            ' previous value, which is "" on first open.
            sTemp = ReadUserArea()
            If sTemp.Length > 5 Then
                _ReceiverId = sTemp.Substring(0, 6)
            End If
            sTemp = "n/a"

            ' Calling Type here also sets _Type, which Write's IR check depends on during the
            ' probe below.
            Select Case Type
                Case "RF"
                    ' First try 100000 baud in command mode. If the version request is ACKed and
                    ' answered, the receiver is the newer kind. Otherwise fall back to 57600, and
                    ' an answer there marks it legacy. If neither answers, _IsLegacy stays False
                    ' and _Version stays "n/a". The flag below is set in every case, so the probe
                    ' runs once per object.
                    If Not _RFVersionDetermined Then
                        'Try 100K
                        Try
                            FTDIAccess.FT_Status = FTDIAccess.FT_SetBaudRate(_Handle, 100000)
                            SetCommandMode()
                            If Write(RcvrCommandGetVersion) Then
                                If Not Read(sTemp) Then
                                    'New way of reading version
                                    FTDIAccess.FT_Status = FTDIAccess.FT_SetBaudRate(_Handle, 57600)
                                    ' Pauses ModeStartCorrectPoll milliseconds, which is &H32 = 50
                                    ' ms, after switching baud rate.
                                    Thread.Sleep(ModeStartCorrectPoll)
                                    If Write(RcvrCommandGetVersion) Then
                                        If Read(sTemp) Then
                                            ' Legacy replies give the version as the two
                                            ' characters after "v". Example: "v28" yields "2.8".
                                            i = sTemp.IndexOf("v")
                                            If i > -1 AndAlso i + 2 < sTemp.Length Then
                                                _Version = sTemp.Substring(i + 1, 1) & "." & sTemp.Substring(i + 2, 1)
                                            Else
                                                _Version = "n/a"
                                            End If
                                            _IsLegacy = True
                                        End If
                                    End If
                                Else
                                    ' Newer replies give the version two and three characters
                                    ' after "z". Example: if "z" is at index 1 and indices 3 and 4
                                    ' hold "4" and "7", _Version is "4.7".
                                    i = sTemp.IndexOf("z")
                                    If i > -1 AndAlso i + 3 < sTemp.Length Then
                                        _Version = sTemp.Substring(i + 2, 1) & "." & sTemp.Substring(i + 3, 1)
                                    Else
                                        _Version = "n/a"
                                    End If
                                End If
                            Else
                                FTDIAccess.FT_Status = FTDIAccess.FT_SetBaudRate(_Handle, 57600)
                                Thread.Sleep(ModeStartCorrectPoll)
                                If Write(RcvrCommandGetVersion) Then
                                    If Read(sTemp) Then
                                        i = sTemp.IndexOf("v")
                                        If i > -1 AndAlso i + 2 < sTemp.Length Then
                                            _Version = sTemp.Substring(i + 1, 1) & "." & sTemp.Substring(i + 2, 1)
                                        Else
                                            _Version = "n/a"
                                        End If
                                        _IsLegacy = True
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            _Version = "n/a"
                        End Try
                        _RFVersionDetermined = True
                    Else
                        ' Later opens just restore the rate the earlier probe settled on, without
                        ' querying the device again.
                        If Not _IsLegacy Then
                            'RF LR device
                            FTDIAccess.FT_Status = FTDIAccess.FT_SetBaudRate(_Handle, 100000)
                        Else
                            'RF legacy device
                            FTDIAccess.FT_Status = FTDIAccess.FT_SetBaudRate(_Handle, 57600)
                        End If
                    End If
                Case "IR"
                    'set baud rate for ir receiver
                    FTDIAccess.FT_Status = FTDIAccess.FT_SetBaudRate(_Handle, 19200)
                    _IsLegacy = True
                    _Version = "n/a"
                Case Else
                    _Version = "n/a"
            End Select
        End If
        ' Reaching here counts as success even if the RF probe found no version.
        Return True
    End Function

    ''' <summary>
    ''' Sends the answer string in a correct-poll frame: a count byte of 48 plus the length, then
    ''' one byte per answer character. Example: "ABCD" gives STX, &amp;H70, &amp;H32, "4", "A", "B",
    ''' "C", "D", ETX on legacy receivers. The 20-byte buffer fits at most 15 answers on the legacy
    ''' path and 14 on the newer one.
    ''' </summary>
    Public Function StartCorrectPolling(ByVal sAnswers As String) As Boolean Implements iReceiver.StartCorrectPolling
        Dim Buffer(19) As Byte
        _PollBuffer = ""
        If _IsLegacy Then
            Buffer(0) = CharSTX
            Buffer(1) = CommandPoll
            Buffer(2) = ModeStartCorrectPoll
            Buffer(3) = CByte(48 + sAnswers.Length)
            For i As Integer = 4 To sAnswers.Length + 3
                Buffer(i) = Asc(sAnswers(i - 4))
            Next
            Buffer(sAnswers.Length + 4) = CharETX
            ' The legacy frame is written from the full 20-byte buffer, so zero bytes after ETX go
            ' out with it; the newer path below trims the buffer to end at ETX.
            Write(Buffer)
        Else
            Write(RcvrCommandAllOff)
            Buffer(0) = CharSTX
            Buffer(1) = CommandPoll
            Buffer(2) = CommandCorrectPollData
            Buffer(3) = ModeAllow
            Buffer(4) = CByte(48 + sAnswers.Length)
            For i As Integer = 5 To sAnswers.Length + 4
                Buffer(i) = Asc(sAnswers(i - 5))
            Next
            Buffer(sAnswers.Length + 5) = CharETX
            ReDim Preserve Buffer(sAnswers.Length + 5)
            Write(Buffer)
            ' Passes False so StartReceiving does not send all-off again and the correct-poll mode
            ' enabled just above stays active.
            StartReceiving(False)

        End If
        ' Purging after the setup frames throws away their late replies, so the poll thread starts
        ' with empty FIFOs.
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_TX)
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        _PollingOpen = True
        _PollThread = New Thread(AddressOf PollThread)
        _PollThread.Start()
        Return True
    End Function

    ''' <summary>
    ''' Same start-up as StartPolling, except that legacy receivers get no start command at all.
    ''' </summary>
    Public Function StartUserDataPolling() As Boolean Implements iReceiver.StartUserDataPolling
        Purge()
        oMessages.Clear()
        iReadStart = 0
        _PollBuffer = ""
        If _IsLegacy Then
        Else
            StartReceiving(True)
        End If
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_TX)
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        _PollingOpen = True
        _PollThread = New Thread(AddressOf PollThread)
        _PollThread.Start()
        Return True
    End Function

    ''' <summary>
    ''' Clears the carry-over buffer and message queue, starts the receiver (one start-poll frame
    ''' for legacy, full mode setup otherwise), purges the FIFOs and launches a new PollThread. A
    ''' thread from an earlier start is not stopped here, so EndPolling or Close should come first.
    ''' </summary>
    Public Function StartPolling() As Boolean Implements iReceiver.StartPolling

        Purge()
        oMessages.Clear()
        iReadStart = 0
        _PollBuffer = ""
        If _IsLegacy Then
            Write(RcvrCommandStartPoll)
        Else
            StartReceiving(True)
        End If
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_TX)
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        _PollingOpen = True
        _PollThread = New Thread(AddressOf PollThread)
        _PollThread.Start()
        Return True

    End Function

    ''' <summary>
    ''' Dropping the RX FIFO also invalidates any partial frame kept at the front of bReadBuffer, so
    ''' iReadStart goes back to 0.
    ''' </summary>
    Private Sub Purge()
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        iReadStart = 0
    End Sub

    ''' <summary>
    ''' Sends the command-mode frame twice, purging RX before each; only the second send's ACK
    ''' decides the result and the _InCommandMode flag.
    ''' </summary>
    Private Function SetCommandMode() As Boolean
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        Write(RcvrCommandCommandMode)
        FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
        If Write(RcvrCommandCommandMode) Then
            _InCommandMode = True
            Return True
        Else
            _InCommandMode = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the data-mode frame only when command mode was recorded, and reports True without
    ''' sending when it was not.
    ''' </summary>
    Private Function SetDataMode() As Boolean
        If _InCommandMode Then
            If Write(RcvrCommandDataMode) Then
                _InCommandMode = False
                Return True
            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Purges both FIFOs, writes the whole array, waits 40 ms and reads one reply byte within the
    ''' read timeout set in Open. ACK returns True, NAK returns False at once, and other bytes
    ''' retry, up to 5 attempts in all. For IR, a 0 byte (nothing received) also counts as success.
    ''' A write error, or a closed device, returns False.
    ''' </summary>
    Private Function Write(ByRef Command As Byte()) As Boolean
        Dim BytesWritten As Integer
        Dim intRtn As Integer = 5
        If _IsOpen Then
            FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_RX)
            FTDIAccess.FT_Purge(_Handle, FTDIAccess.FT_PURGE_TX)
            While intRtn > 0
                _WaitingForResponse = True
                ' Command(0) is passed so the native call gets the start of the array, and the
                ' full Length is sent, including any bytes after ETX.
                FTDIAccess.FT_Status = FTDIAccess.FT_Write_Bytes(_Handle, Command(0), Command.Length, BytesWritten)
                If (FTDIAccess.FT_Status = FTDIAccess.FT_OK) And (BytesWritten = Command.Length) Then
                    Thread.Sleep(40)

                    Dim oBuffr As Byte
                    Dim BytesRead As Integer


                    FTDIAccess.FT_Status = FTDIAccess.FT_Read_Bytes(_Handle, oBuffr, 1, BytesRead)

                    If oBuffr = CharACK Then
                        _WaitingForResponse = False
                        Return True
                    Else
                        If oBuffr = CharNAK Then
                            _WaitingForResponse = False
                            Return False
                        Else
                            'IR doesn't send an ACK
                            If _Type = "IR" AndAlso oBuffr = 0 Then
                                _WaitingForResponse = False
                                Return True
                            End If
                        End If
                    End If
                    intRtn -= 1
                Else
                    _WaitingForResponse = False
                    Return False
                End If
            End While
            _WaitingForResponse = False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens if needed, then reads up to 256 bytes in one call, limited by the read timeout, and
    ''' returns them as ASCII. No bytes, or a failed open, gives "" and False.
    ''' </summary>
    Private Function Read(ByRef StringBuffer As String) As Boolean
        Dim BytesReturned As Integer
        Dim Buffer() As Byte
        If Open() Then
            ReDim Buffer(255)
            FTDIAccess.FT_Status = FTDIAccess.FT_Read_Bytes(_Handle, Buffer(0), Buffer.Length, BytesReturned)
            If FTDIAccess.FT_Status = FTDIAccess.FT_OK Then
                If BytesReturned > 0 Then
                    StringBuffer = System.Text.ASCIIEncoding.ASCII.GetString(Buffer, 0, BytesReturned)
                    Return True
                Else
                    StringBuffer = ""
                    Return False
                End If
            End If
        Else
            StringBuffer = ""
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Public path for sending a raw frame; it goes through Write, so it gets the same purge, ACK
    ''' wait and retries.
    ''' </summary>
    Public Sub AddMessage(ByVal Message() As Byte)
        Write(Message)
    End Sub

    ''' <summary>
    ''' Converts bytes one-for-one to characters, with only 127 swapped for a check mark. Example:
    ''' bytes 65 and 127 give "A√".
    ''' </summary>
    Private Function GetNXTString(ByVal bData() As Byte, ByVal iStart As Integer, ByVal iLength As Integer) As String
        Dim b As Byte
        Dim iPos As Integer, sRtn As String = ""
        For iPos = iStart To iStart + iLength - 1
            b = bData(iPos)
            Select Case b
                Case &H7F  '127
                    sRtn &= "√" 'struck in Arial font ASCII 251
                Case Else
                    sRtn &= ChrW(b)
            End Select
        Next
        Return sRtn
    End Function

    ''' <summary>
    ''' Converts bytes to characters with a fixed swap table for 125 to 134; 132 and every other
    ''' value pass through as ChrW(byte). Example: bytes 72 and &amp;H80 give "Hé".
    ''' </summary>
    Private Function GetXRString(ByVal bData() As Byte, ByVal iStart As Integer, ByVal iLength As Integer) As String
        Dim b As Byte
        Dim iPos As Integer, sRtn As String = ""
        For iPos = iStart To iStart + iLength - 1
            b = bData(iPos)
            Select Case b
                Case &H7D  '125
                    sRtn &= "e"
                Case &H7E  '126
                    sRtn &= "√" 'struck in Arial font ASCII 251
                Case &H7F  '127
                    sRtn &= "á"
                Case &H80  '128
                    sRtn &= "é"
                Case &H81  '129
                    sRtn &= "í"
                Case &H82  '130
                    sRtn &= "ó"
                Case &H83  '131
                    sRtn &= "ú"
                Case &H85  '133
                    sRtn &= "°"
                Case &H86  '134
                    sRtn &= "€"
                Case Else
                    sRtn &= ChrW(b)
            End Select
        Next
        Return sRtn
    End Function
    ''' <summary>
    ''' Builds a 37-byte reply: STX, "T", the six ID characters, CommandVersion, then 1 or 0 for the
    ''' checksum result. The space fill covers indices 10 to 35, but index 35 is then set to ETX,
    ''' and index 36 stays 0 and is sent too. The ID must have at least six characters; Read always
    ''' supplies exactly six.
    ''' </summary>
    Private Sub SendChecksumResult(ByVal DeviceID As String, ByVal bGood As Boolean)
        Dim k As Integer
        Dim bRtn(36) As Byte
        bRtn(0) = 2
        bRtn(1) = Asc("T")
        For k = 0 To 5
            bRtn(k + 2) = AscW(DeviceID(k))
        Next
        bRtn(8) = CommandVersion
        If bGood Then
            bRtn(9) = 1
        Else
            bRtn(9) = 0
        End If
        For k = 0 To 25
            bRtn(k + 10) = 32
        Next
        bRtn(35) = 3
        Me.AddMessage(bRtn)
    End Sub

    ''' <summary>
    ''' Runs on the poll thread. It appends new device bytes at iReadStart, then walks STX-framed
    ''' records. Each record has STX, a type byte, a length byte covering the whole frame, a
    ''' six-character ID at 3 to 8, a two-byte sequence at 9 and 10, and data from 11. The legacy
    ''' key frame is the one exception, with its ID at 2. Decoded items go to the queues. The result
    ''' is False only when the device is closed or returned no bytes.
    ''' </summary>
    Private Function Read() As Boolean
        Dim iPos As Integer, iBrLength As Integer, MsgNum As Integer
        If Open() Then
            ' While Write waits for an ACK no read is attempted, and the function still returns
            ' True, so PollThread just drains whatever is already queued.
            If Not _WaitingForResponse Then
                Dim i As Integer
                Dim iLength As Integer, oPacket As Packet, iReturnType As ReturnType
                ' If there's any data at all then re-assemble it into
                ' a buffer that's organised as lines of data
                ' and add it to the current contents
                FTDIAccess.FT_Status = FTDIAccess.FT_Read_Bytes(_Handle, bReadBuffer(iReadStart), bReadBuffer.Length - iReadStart, iBrLength)
                'if no error and stuff is available
                If FTDIAccess.FT_Status = FTDIAccess.FT_OK Then
                    If iBrLength > 0 Then

                        ' IR receivers send plain CR LF separated text. Each seven-character line
                        ' is a six-character ID plus one key, and other lines are dropped.
                        ' Example: "123456A" queues ID "123456" with key "A".
                        If Type = "IR" Then
                            'this is ugly. IR can send up to 3 barcodes in one stream.
                            Dim sr As String()
                            sr = Split(System.Text.ASCIIEncoding.ASCII.GetString(bReadBuffer, 0, iBrLength), vbCrLf)
                            For Each s As String In sr
                                If s.Length = 7 Then
                                    oMessages.Enqueue(New Message(Left(s, 6), ReturnType.KeyData, Right(s, 1)))
                                End If
                            Next

                            GoTo RcvOut
                        End If

                        ' Scanning restarts at index 0 every call, so a partial frame moved to the
                        ' front of the buffer is parsed together with the newly appended bytes.
                        Do While iPos < iBrLength
                            While iPos < bReadBuffer.Length AndAlso bReadBuffer(iPos) <> CharSTX
                                iPos += 1
                            End While
                            If iPos > bReadBuffer.Length Then
                                iReadStart = 0
                                GoTo RcvOut
                            End If

                            Dim iStartPos As Integer = iPos
                            ' An STX in the last three bytes of the buffer cannot hold a type and
                            ' length yet. The tail is moved to the front and iReadStart records
                            ' its size so the next read appends after it. Example: STX at 8190
                            ' moves 8193 - 8190 = 3 bytes.
                            If iPos >= bReadBuffer.Length - 3 Then
                                iReadStart = bReadBuffer.Length - iStartPos
                                Array.Copy(bReadBuffer, iStartPos, bReadBuffer, 0, bReadBuffer.Length - iStartPos)
                                GoTo RcvOut
                            End If

                            '0=stx, 1 = message type, 2 = message length,3,4,5,6,7,8=ID of device that sent the message
                            iLength = bReadBuffer(iPos + 2)
                            iReturnType = bReadBuffer(iPos + 1)

                            ' A frame running past the end of the buffer is carried over the same
                            ' way as the short tail above.
                            If iPos + iLength >= bReadBuffer.Length Then
                                iReadStart = bReadBuffer.Length - iStartPos
                                Array.Copy(bReadBuffer, iStartPos, bReadBuffer, 0, bReadBuffer.Length - iStartPos)
                                GoTo RcvOut
                            End If
                            Dim sDeviceID As String
                            ' Legacy key frames have no length-prefixed header: the ID sits at 2
                            ' to 7 and the key at 8.
                            If iReturnType = ReturnType.LegacyKeyData Then
                                sDeviceID = System.Text.ASCIIEncoding.ASCII.GetString(bReadBuffer, iStartPos + 2, 6)
                                oMessages.Enqueue(New Message(sDeviceID, iReturnType, System.Text.ASCIIEncoding.ASCII.GetString(bReadBuffer, iStartPos + 8, 1)))
                            Else
                                sDeviceID = System.Text.ASCIIEncoding.ASCII.GetString(bReadBuffer, iStartPos + 3, 6)
                                Select Case iReturnType
                                    Case ReturnType.KeyData
                                        oMessages.Enqueue(New Message(sDeviceID, iReturnType, GetXRString(bReadBuffer, iStartPos + 9, 1)))
                                    ' All these answer types are queued as AlphaData, so
                                    ' PollThread reports them through Response after
                                    ' CharacterSwap. The text is iLength - 12 characters from
                                    ' offset 11. Example: iLength 16 gives the 4 bytes at 11 to
                                    ' 14.
                                    Case ReturnType.AlphaData, ReturnType.MultiDigitData, ReturnType.MultiDigitTestData,
                                            ReturnType.MultiAlpha, ReturnType.MultiRsp_Numeric, ReturnType.MultiRsp_Alpha,
                                            ReturnType.True_False, ReturnType.Single_Numeric, ReturnType.Single_Alpha

                                        oMessages.Enqueue(New Message(sDeviceID, ReturnType.AlphaData, GetXRString(bReadBuffer, iStartPos + 11, iLength - 12)))
                                    ' Question frames are queued as Feedback, so PollThread raises
                                    ' Feedback without CharacterSwap.
                                    Case ReturnType.QuestionData
                                        oMessages.Enqueue(New Message(sDeviceID, ReturnType.Feedback, GetXRString(bReadBuffer, iStartPos + 11, iLength - 12)))
                                    Case ReturnType.PresentationData
                                        oMessages.Enqueue(New Message(sDeviceID, ReturnType.PresentationData, GetXRString(bReadBuffer, iStartPos + 11, iLength - 12)))
                                    ' Fraction and Equation keep their own type, and PollThread's
                                    ' Select has no branch for them, so those messages are
                                    ' dequeued without raising an event.
                                    Case ReturnType.Fraction, ReturnType.Equation, ReturnType.NXTAlphaData
                                        oMessages.Enqueue(New Message(sDeviceID, iReturnType, GetNXTString(bReadBuffer, iStartPos + 11, iLength - 12)))
                                    ' Both wake-up and plain student-ID frames become StudentID
                                    ' messages, for which PollThread has no branch either.
                                    Case ReturnType.StudentID_Wakeup, ReturnType.StudentID
                                        oMessages.Enqueue(New Message(sDeviceID, ReturnType.StudentID, GetNXTString(bReadBuffer, iStartPos + 11, iLength - 12)))
                                    ' Carries a 15-character student ID at 11 to 25 and the key at
                                    ' 26; only the KeyData half raises a Response event.
                                    Case ReturnType.KeyDataEnh
                                        oMessages.Enqueue(New Message(sDeviceID, ReturnType.StudentID, GetNXTString(bReadBuffer, iStartPos + 11, 15)))
                                        oMessages.Enqueue(New Message(sDeviceID, ReturnType.KeyData, GetNXTString(bReadBuffer, iStartPos + 26, 1)))
                                    ' Block notifications carry no data array, only the byte at
                                    ' offset 11, and they reach Parent through RaiseTestBlock.
                                    Case ReturnType.TestBlock

                                        'Data starts at 11
                                        Dim oResponse As New NXTTestResponseEventArgs(SerialNumber, _
                                                                                      sDeviceID, Nothing, _
                                                                                      bReadBuffer(iStartPos + 11))
                                        oTestblock.Enqueue(oResponse)

                                    Case ReturnType.TestMsg
                                        'Data
                                        '11     question (16 bytes)
                                        '13     locator (6 digits)
                                        Dim iLocation As Integer = 0
                                        ' Builds the locator from six ASCII digits at 13 to 18,
                                        ' which lie inside the 16 bytes copied as the question.
                                        ' Example: "000123" gives 123. A result outside 0 to
                                        ' 999999, such as one caused by a byte below "0" in the
                                        ' first position, becomes 0.
                                        For i = 0 To 5
                                            iLocation *= 10
                                            iLocation += bReadBuffer(iStartPos + 13 + i) - AscW("0"c)
                                        Next
                                        If iLocation < 0 OrElse iLocation > 999999 Then
                                            iLocation = 0
                                        End If
                                        Dim bQuestion(15) As Byte
                                        Array.Copy(bReadBuffer, iStartPos + 11, bQuestion, 0, 16)
                                        Dim oResponse As New NXTTestResponseEventArgs(SerialNumber,
                                                                                      sDeviceID, bQuestion,
                                                                                      bReadBuffer(iStartPos + 9), iLocation)
                                        oTestMessages.Enqueue(oResponse)
                                    Case ReturnType.TestResponse
                                        'Questions being returned from RF LR Receiver
                                        'LEN    MSG
                                        '3      LARGE
                                        '5      Position Number
                                        '7      Test Locator Value
                                        '9      Question (7-bit, binary)
                                        '11      answer keys for the enabled question types
                                        If (bReadBuffer(iStartPos + 9) <> 0) And (bReadBuffer(iStartPos + 10) <> 255) Then
                                            Dim oVers(15) As Byte
                                            Array.Copy(bReadBuffer, iStartPos + 11, oVers, 0, 16)
                                            Dim oResponse As New NXTTestResponseEventArgs(SerialNumber,
                                                                                          sDeviceID, oVers,
                                                                                          bReadBuffer(iStartPos + 9), bReadBuffer(iStartPos + 10))
                                            oTestResponse.Enqueue(oResponse)
                                            GoTo Nxt
                                        End If
                                        ' The sequence number is byte 9 times 100 plus byte 10.
                                        ' Example: bytes 0 and 2 give 2, the second data frame
                                        ' after a header numbered 0.
                                        MsgNum = bReadBuffer(iStartPos + 9) * 100 + bReadBuffer(iStartPos + 10)

                                        ' Frames shorter than 12 bytes carry no data and are
                                        ' skipped; bData gets iLength - 12 bytes from offset 11.
                                        If iLength < 12 Then GoTo Nxt
                                        Dim bData(iLength - 13) As Byte
                                        Array.Copy(bReadBuffer, iStartPos + 11, bData, 0, iLength - 13 + 1)
                                        oPacket = GetPacket(sDeviceID)
                                        oPacket.AddToPacket(iReturnType, MsgNum, bData)

                                        ' A malformed packet is discarded. A complete one is
                                        ' queued for Parent only if its checksum matches, and is
                                        ' removed either way. InProgress keeps the entry for the
                                        ' next frame.
                                        Select Case oPacket.Status
                                            Case Packet.ePacketStatus.Malformed
                                                oLargePackets.Remove(sDeviceID)
                                                Exit Select
                                            Case Packet.ePacketStatus.Complete
                                                ' send the response
                                                If oPacket.CheckSumPassed Then
                                                    Dim oResponse As New NXTTestResponseEventArgs(SerialNumber,
                                                                                                  sDeviceID, oPacket.oData,
                                                                                                  CType(246, Byte), oPacket.iLocation)
                                                    oTestResponse.Enqueue(oResponse)
                                                End If
                                                oLargePackets.Remove(sDeviceID)
                                                Exit Select
                                            Case Packet.ePacketStatus.Clear
                                                oPacket.Type = iReturnType
                                                Exit Select
                                        End Select

                                    Case ReturnType.TestSend
                                        ' Here the sequence number is big-endian 16 bits. Example:
                                        ' bytes 0 and 1 give 1, and bytes &HFF and &HFF give
                                        ' 65535, which AddToPacket treats as the trailer.
                                        MsgNum = bReadBuffer(iStartPos + 9) * 256 + bReadBuffer(iStartPos + 10)
                                        If iLength < 12 Then GoTo Nxt
                                        Dim bData(iLength - 13) As Byte
                                        Array.Copy(bReadBuffer, iStartPos + 11, bData, 0, iLength - 13 + 1)
                                        ' A trailer with no packet in progress means the header
                                        ' was missed. If this device had a good checksum in the
                                        ' last 5 seconds, the good result is sent again without
                                        ' reassembling.
                                        If Not oLargePackets.ContainsKey(sDeviceID) AndAlso MsgNum = 65535 AndAlso oRememberedGoodChecksums.ContainsKey(sDeviceID) Then 'We have a trailer, but no intro. Probably meaning we got there late.
                                            If oRememberedGoodChecksums(sDeviceID).AddSeconds(5) > Now Then
                                                SendChecksumResult(sDeviceID, True)
                                                GoTo Nxt
                                            End If
                                        End If
                                        oPacket = GetPacket(sDeviceID)
                                        oPacket.AddToPacket(iReturnType, MsgNum, bData)

                                        Select Case oPacket.Status
                                            Case Packet.ePacketStatus.Malformed
                                                oLargePackets.Remove(sDeviceID)
                                                GoTo Nxt
                                            ' The device is told whether the checksum matched;
                                            ' only a match forwards the data, the original type
                                            ' byte and the declared length to Parent through
                                            ' RaiseTestSend.
                                            Case Packet.ePacketStatus.Complete
                                                ' send the response
                                                If oPacket.CheckSumPassed Then
                                                    SendChecksumResult(sDeviceID, True)
                                                    Dim oResponse As New NXTTestResponseEventArgs(SerialNumber, _
                                                                                                  sDeviceID, _
                                                                                                  oPacket.oData, _
                                                                                                  CType(oPacket.Type, Byte), oPacket.iLength)
                                                    oTestSend.Enqueue(oResponse)
                                                Else
                                                    SendChecksumResult(sDeviceID, False)
                                                End If
                                                oLargePackets.Remove(sDeviceID)
                                                GoTo Nxt
                                            Case Packet.ePacketStatus.InProgress
                                                GoTo Nxt
                                            Case Packet.ePacketStatus.Clear
                                                oPacket.Type = iReturnType
                                        End Select
                                    Case ReturnType.UserArea
                                        'ASSERT UNTESTED CODE PATH
                                    Case ReturnType.SingleDigitTestData

                                        '[2][c]00040000000000[ETX]
                                        '[2][d]00040000000000D[ETX]

                                        MsgNum = bReadBuffer(iStartPos + 9) * 256 + bReadBuffer(iStartPos + 10)
                                        oPacket = GetPacket(sDeviceID)
                                        If MsgNum = 0 Then
                                            oPacket.DeviceID = sDeviceID
                                            oPacket.Type = iReturnType
                                            oPacket.iMsgNbr += 1
                                            Dim ss As String = GetXRString(bReadBuffer, iStartPos + 11, 4)
                                            Dim iParsedLength As Integer
                                            ' Non-numeric or negative length text gives length 0,
                                            ' so the buffer holds only its 17 bytes of slack.
                                            If Integer.TryParse(ss, iParsedLength) AndAlso iParsedLength >= 0 Then
                                                oPacket.iLength = iParsedLength
                                            Else
                                                oPacket.iLength = 0
                                            End If
                                            oPacket.ControlNumber = System.Text.ASCIIEncoding.ASCII.GetString(bReadBuffer, iStartPos + 15, 8)
                                            ReDim oPacket.oData(oPacket.iLength + 16)
                                        ElseIf MsgNum = &H64AB Then 'Final Packet
                                            ' The trailer's checksum is at offset 14, the same
                                            ' place as bTemp(3) in AddToPacket.
                                            oPacket.iCheckSum = bReadBuffer(iStartPos + 14)
                                            Dim iCalculatedCheckSum As Integer = 0
                                            For i = 0 To oPacket.Index - 1
                                                iCalculatedCheckSum += oPacket.oData(i)
                                            Next
                                            If (iCalculatedCheckSum Mod 256) = oPacket.iCheckSum Then
                                                ' Only the declared iLength bytes are decoded,
                                                ' whatever number of bytes actually arrived; the
                                                ' control number is trimmed before it is attached.
                                                Dim oMessage As Message = New Message(oPacket.DeviceID, oPacket.Type, GetXRString(oPacket.oData, 0, oPacket.iLength))
                                                oMessage.ControlNumber = Trim(oPacket.ControlNumber)
                                                oMessages.Enqueue(oMessage)
                                            End If
                                            oLargePackets.Remove(sDeviceID)
                                        ElseIf MsgNum = oPacket.iMsgNbr Then 'Next Packet in sequence
                                            ' A data frame is dropped, along with the whole
                                            ' packet, if it comes before a header or would
                                            ' overflow oData.
                                            If iLength < 12 OrElse oPacket.oData Is Nothing OrElse oPacket.Index + iLength - 12 > oPacket.oData.Length Then
                                                oLargePackets.Remove(sDeviceID)
                                            Else
                                                Array.Copy(bReadBuffer, iStartPos + 11, oPacket.oData, oPacket.Index, iLength - 12)
                                                oPacket.Index += iLength - 12
                                                oPacket.iMsgNbr += 1
                                            End If
                                        ElseIf oPacket.iMsgNbr = 0 Then 'cancel
                                            oLargePackets.Remove(sDeviceID)
                                        Else
                                            oLargePackets.Remove(sDeviceID)
                                        End If
                                        GoTo Nxt
                                    ' Any other type, UserData included, is reassembled the same
                                    ' way. The message gets no control number, so the MsgID passed
                                    ' to the UserData event is Nothing.
                                    Case Else

                                        MsgNum = bReadBuffer(iStartPos + 9) * 256 + bReadBuffer(iStartPos + 10)
                                        oPacket = GetPacket(sDeviceID)
                                        If MsgNum = 0 Then
                                            oPacket.DeviceID = sDeviceID
                                            oPacket.Type = iReturnType
                                            oPacket.iMsgNbr += 1
                                            Dim ss As String = GetXRString(bReadBuffer, iStartPos + 11, 4)
                                            Dim iParsedLength As Integer
                                            If Integer.TryParse(ss, iParsedLength) AndAlso iParsedLength >= 0 Then
                                                oPacket.iLength = iParsedLength
                                            Else
                                                oPacket.iLength = 0
                                            End If
                                            oPacket.ControlNumber = System.Text.ASCIIEncoding.ASCII.GetString(bReadBuffer, iStartPos + 15, 8)
                                            ReDim oPacket.oData(oPacket.iLength + 16)
                                        ElseIf MsgNum = &H64AB Then 'Final Packet
                                            oPacket.iCheckSum = bReadBuffer(iStartPos + 14)
                                            Dim iCalculatedCheckSum As Integer = 0
                                            For i = 0 To oPacket.Index - 1
                                                iCalculatedCheckSum += oPacket.oData(i)
                                            Next
                                            If (iCalculatedCheckSum Mod 256) = oPacket.iCheckSum Then
                                                oMessages.Enqueue(New Message(oPacket.DeviceID, oPacket.Type, GetXRString(oPacket.oData, 0, oPacket.iLength)))
                                            End If
                                            oLargePackets.Remove(sDeviceID)
                                        ElseIf MsgNum = oPacket.iMsgNbr Then 'Next Packet in sequence
                                            'Don't think special characters need to be translated here so just change Index to iLength
                                            If iLength < 12 OrElse oPacket.oData Is Nothing OrElse oPacket.Index + iLength - 12 > oPacket.oData.Length Then
                                                oLargePackets.Remove(sDeviceID)
                                            Else
                                                Array.Copy(bReadBuffer, iStartPos + 11, oPacket.oData, oPacket.Index, iLength - 12)
                                                oPacket.Index += iLength - 12
                                                oPacket.iMsgNbr += 1
                                            End If
                                        ElseIf oPacket.iMsgNbr = 0 Then 'cancel
                                            oLargePackets.Remove(sDeviceID)
                                        Else
                                            oLargePackets.Remove(sDeviceID)
                                        End If


                                End Select
                            End If
' Advances past the frame by its declared length whichever branch ran; every GoTo Nxt lands here.
Nxt:
                            iPos = iStartPos + iLength
                        Loop
                    Else
                        ' No new bytes: PollThread skips draining the queues on this pass.
                        Return False
                    End If
                End If
            End If
        Else
            Return False
        End If
RcvOut:
        Return True
    End Function

    ''' <summary>
    ''' Reads up to 25 bytes of EEPROM user area, removes NULs and trims; returns "" when the read
    ''' fails.
    ''' </summary>
    Private Function ReadUserArea() As String

        Dim BytesReturned As Integer
        Dim sUserData As String = Space(25)
        FTDIAccess.FT_Status = FTDIAccess.FT_EE_UARead(_Handle, sUserData, 25, BytesReturned)
        If FTDIAccess.FT_Status = FTDIAccess.FT_OK Then
            Return Trim(sUserData.Replace(Chr(&H0), ""))
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Sends a poll-mode allow or deny frame for the test-question constant; the result is always
    ''' True whether or not the receiver ACKed.
    ''' </summary>
    Public Function ToggleTestStart(ByVal bShouldAllow As Boolean) As Boolean Implements iReceiver.ToggleTestStart
        SetPollingMode(DalveRix.HIDDevice.NXT_TEST_QUESTION_ENABLED, bShouldAllow)
        Return True
    End Function

    ''' <summary>
    ''' Cached numeric version. A Version string that does not convert, such as "n/a", is caught and
    ''' stored as 1.
    ''' </summary>
    Dim dVersion As Double
    ''' <summary>
    ''' Enters command mode, optionally sends all-off, then enables receive modes from Parent's
    ''' settings and returns to data mode. With an advanced mode set and a version above 2.8, that
    ''' mode plus the zero-based and duplicates flags are sent. Otherwise each selected basic mode
    ''' is enabled one by one.
    ''' </summary>
    Private Function StartReceiving(ByVal reset As Boolean)
        SetCommandMode()
        If reset Then
            Write(Me.RcvrCommandAllOff)
        End If
        ' Without Parent the receiver is left in command mode and nothing further is enabled.
        If Parent Is Nothing Then Return False
        If dVersion = 0 Then
            Try
                dVersion = Version
            Catch ex As Exception
                dVersion = 1
            End Try
        End If
        If Parent._AdvReceiveMode > RIDevices.AdvancedReceiverModes.None And CDbl(Version) > 2.8 Then
            SetPollingMode(Parent._AdvReceiveMode, True)
            ' The extra NXT alpha mode is enabled only for the Alpha advanced mode on versions
            ' above 4.6.
            If Parent._AdvReceiveMode = RIDevices.AdvancedReceiverModes.Alpha And CDbl(Version) > 4.6 Then
                SetPollingMode(CommandNXTAlphaData, True)
            End If
            ' The zero-based and duplicate flags are sent as allow or deny so the receiver matches
            ' Parent whichever way they are set.
            SetPollingMode(CommandZeroBased, Parent.bZeroBased)
            SetPollingMode(CommandDuplicates, Parent.bAllowDuplicates)
        Else
            If Parent.ReceiverMode(RIDevices.ReceiverModes.KeyData) Then SetPollingMode(CommandKeyData, True)
            If Parent.ReceiverMode(RIDevices.ReceiverModes.AlphaData) Then
                SetPollingMode(CommandAlphaData, True)
                If CDbl(Version) > 4.6 Then SetPollingMode(CommandNXTAlphaData, True)
            End If
            If Parent.ReceiverMode(RIDevices.ReceiverModes.MultiDigitData) Then SetPollingMode(CommandMultiDigit, True)
            If Parent.ReceiverMode(RIDevices.ReceiverModes.MultiDigitTestData) Then SetPollingMode(CommandMultiDigitTestData, True)
            If Parent.ReceiverMode(RIDevices.ReceiverModes.SingleDigitTestData) Then SetPollingMode(CommandSingleDigitTestData, True)
            If Parent.ReceiverMode(RIDevices.ReceiverModes.SpecialUserData) Then SetPollingMode(CommandSpecialUserDataAck, True)
            If Parent.ReceiverMode(RIDevices.ReceiverModes.StreamData) Then SetPollingMode(CommandStreamData, True)
        End If
        ' These modes are applied after both branches, so in the basic branch single-digit test
        ' data may be enabled twice.
        If Parent.ReceiverMode(RIDevices.ReceiverModes.SingleDigitTestData) Then SetPollingMode(CommandSingleDigitTestData, True)
        If Parent.ReceiverMode(RIDevices.ReceiverModes.PresenterData) Then SetPollingMode(CommandPresentation, True)
        If Parent.ReceiverMode(RIDevices.ReceiverModes.UserData) Then SetPollingMode(CommandUserData, True)
        If Parent.ReceiverMode(RIDevices.ReceiverModes.QuestionData) Then
            SetPollingMode(CommandQuestionData, True)
            SetPollingMode(CommandNXTFeedback, True)
        End If
        ' Receiving happens in data mode, so this must come after all the enable frames.
        SetDataMode()
        Return True
    End Function

    ''' <summary>
    ''' Writes the mode byte into slot 2 of the shared allow or deny frame and sends it; the ACK
    ''' result is ignored.
    ''' </summary>
    Private Sub SetPollingMode(ByVal Mode As Byte, ByVal Enable As Boolean)
        If Enable Then
            StartNewPollModeCommand(2) = Mode
            Write(StartNewPollModeCommand)
        Else
            EndNewPollModeCommand(2) = Mode
            Write(EndNewPollModeCommand)
        End If
    End Sub


    ''' <summary>
    ''' String-level version of two swaps GetXRString makes on bytes: "}" becomes "e" and "~"
    ''' becomes "√". PollThread applies it to alpha, question and user data.
    ''' </summary>
    Private Function CharacterSwap(ByVal sOriginal As String) As String
        sOriginal = sOriginal.Replace("}", "e")
        sOriginal = sOriginal.Replace("~", "√")
        Return sOriginal
    End Function
    ''' <summary>
    ''' Loops while _PollingOpen. Without events it sleeps 20 ms; with events it re-arms
    ''' receive-character notification and blocks until the receive or stop event fires. It then
    ''' calls Read() and, if that succeeds, raises events for queued messages and forwards the test
    ''' queues to Parent.
    ''' </summary>
    Private Sub PollThread()

        Dim vEventWatched As Int32
        While (_PollingOpen = True)
            If _EventHandles(0) = 0 Then
                Thread.Sleep(20) ' no kernel32 events (Mono): read every 20 ms
            Else
                vEventWatched = FTDIAccess.FT_SetEventNotification(_Handle, _
                    FTDIAccess.FT_EVENT_RXCHAR, _EventHandles(0))
                ' Waits on the first two handles (receive and stop) with wait-all off and an
                ' infinite timeout; only EndPolling's stop event or incoming bytes wake it.
                vEventWatched = FTDIAccess.WaitForMultipleObjects(2, _
                    _EventHandles(0), 0, -1)
            End If
            Dim sReceived As String = ""
            ' Queues are drained only after a read that returned True; items left from a False
            ' pass wait for the next successful one.
            If Read() Then
                'Read Message Queue
                While oMessages.Count > 0
                    Dim oMessage As Message = oMessages.Dequeue
                    ' Message types with no branch here, and the empty MultiDigitTestData branch,
                    ' are dequeued silently without an event.
                    Select Case oMessage.Type
                        Case ReturnType.KeyData
                            RaiseEvent Response(Me, oMessage.ID, oMessage.Data)
                        Case ReturnType.LegacyKeyData
                            RaiseEvent Response(Me, oMessage.ID, oMessage.Data)
                        Case ReturnType.AlphaData
                            RaiseEvent Response(Me, oMessage.ID, CharacterSwap(oMessage.Data))
                        Case ReturnType.MultiDigitData
                            RaiseEvent MultiDigitResponse(Me, oMessage.ID, oMessage.Data)
                        Case ReturnType.QuestionData
                            RaiseEvent Feedback(Me, oMessage.ID, CharacterSwap(oMessage.Data))
                        Case ReturnType.UserData
                            ' Expects at least three tab-separated fields, passed in order as
                            ' first name, last name and student ID.
                            Dim Items() As String = Split(CharacterSwap(oMessage.Data), vbTab)
                            RaiseEvent UserData(Me, oMessage.ID, oMessage.ControlNumber, Items(0), Items(1), Items(2))
                        Case ReturnType.MultiDigitTestData
                        Case ReturnType.SingleDigitTestData
                            Dim Responses() As String = Split(oMessage.Data, vbTab)
                            RaiseEvent TestData(Me, oMessage.ID, oMessage.ControlNumber, Responses)
                        Case ReturnType.PresentationData
                            RaiseEvent PresentationData(Me, oMessage.ID, oMessage.Data)
                        Case ReturnType.Essay
                            RaiseEvent Response(Me, oMessage.ID, oMessage.Data)
                        Case ReturnType.NXTAlphaData
                            RaiseEvent Response(Me, oMessage.ID, oMessage.Data)
                        Case ReturnType.Feedback
                            RaiseEvent Feedback(Me, oMessage.ID, oMessage.Data)
                    End Select
                End While
                ' Test items go to Parent in a fixed order: messages, blocks, sends, then
                ' responses.
                While oTestMessages.Count > 0
                    Dim oResponse As NXTTestResponseEventArgs = oTestMessages.Dequeue
                    Parent.RaiseTestMessage(oResponse)
                End While
                While oTestblock.Count > 0
                    Dim oResponse As NXTTestResponseEventArgs = oTestblock.Dequeue
                    Parent.RaiseTestBlock(oResponse)
                End While
                While oTestSend.Count > 0
                    Dim oResponse As NXTTestResponseEventArgs = oTestSend.Dequeue
                    Parent.RaiseTestSend(oResponse)
                End While
                While oTestResponse.Count > 0
                    Dim oResponse As NXTTestResponseEventArgs = oTestResponse.Dequeue
                    Parent.RaiseTestResponse(oResponse)
                End While
            End If
        End While
    End Sub


    ''' <summary>
    ''' No action is taken for this receiver type.
    ''' </summary>
    Public Sub Disconnect() Implements iReceiver.Disconnect

    End Sub

    ''' <summary>
    ''' This receiver type has no license data, so the property always returns Nothing.
    ''' </summary>
    Public ReadOnly Property LicenseData() As Byte() Implements iReceiver.LicenseData
        Get
            Return Nothing
        End Get
    End Property
End Class
