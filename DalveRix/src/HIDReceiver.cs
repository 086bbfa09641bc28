/*
 * Decodes input reports from a HID receiver. Fixed byte offsets are read as ASCII fields: most
 * handlers take a six-character sender serial at HIDConstants.Start + 3 and a 16-byte payload at
 * Start + 11, turn them into strings and raise the matching receiver event. Single-report messages
 * become an event at once. Multi-report transfers are rebuilt per sender in oLargePackets: a
 * counter-0 header sets the expected length, numbered 16-byte packets fill the buffer in order,
 * and a closing counter checks completeness, and in most variants a byte-sum checksum, before
 * raising the event and dropping the entry. StartPolling switches the device into command mode,
 * sets each receive mode and returns to data mode. The NXT send path also queues 36-byte reply
 * frames into oMessages.
 */
using System;
using System.Text;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using Microsoft.VisualC;
using System.Runtime.InteropServices;
using DalveRix;

public partial class HIDReceiver : IHIDReceiver, IDisposable
{
    #region Private Variables

    /// <summary>
    /// Transfers being rebuilt, keyed by the six-character ASCII serial of the sender. An entry
    /// lives from its first packet until a closing packet removes it, so one sender's interleaved
    /// transfers share one entry.
    /// </summary>
    private SortedList<string, PacketData> oLargePackets = new SortedList<string, PacketData>();
    /// <summary>
    /// Time of the last completed NXT send per serial. BuildNXTTestSend uses it to answer a
    /// repeated closing packet. It removes the entry whenever a new transfer from that serial
    /// starts, so the Add on success never meets an existing key.
    /// </summary>
    private SortedList<string, DateTime> oLastLargeSend = new SortedList<string, DateTime>();
    private int productId;
    private Thread receiveThread;
    private bool MessageProcessed = false;
    private bool bIsPolling = false;
    private bool updatingFirmware = false;
    private unsafe sbyte* Path = null;
    private bool FirmwareResponse = false;
    private bool _Connected = false;
    private bool IsConnected = false;
    private bool PasskeySent = false;
    private bool _InMultiAnswerMode = false;
    /// <summary>
    /// Bytes held in IRBuffer for the legacy stream. A value of -1 makes the next legacy call
    /// allocate a fresh buffer.
    /// </summary>
    private int IRBufferCount = 0;
    /// <summary>
    /// Holds legacy polling bytes across calls until a whole message is present. Input that would
    /// run past its 512 bytes is dropped.
    /// </summary>
    private byte[] IRBuffer = new byte[512];
    /// <summary>
    /// Last 65-byte command reply, which ReadResponse copies out whole.
    /// </summary>
    private byte[] CommandResponse = new byte[65];
    private Thread MainThread = null;
    private Thread WriteThread = null;
    /// <summary>
    /// Receiver firmware version parsed from Version. It stays 0 until StartPolling parses it
    /// successfully, and while it is 0 the older bitmask mode setup is used.
    /// </summary>
    private double RIVersion = 0.0;
    /// <summary>
    /// Outgoing byte arrays. Both AddMessage and the NXT send reply path enqueue into it.
    /// </summary>
    private Queue oMessages = new Queue();
    #endregion

    #region Public Methods
    /// <summary>
    /// Stops the main thread before releasing the write handle, so the handle is not closed under a
    /// thread still using it.
    /// </summary>
    private unsafe void CloseDevice()
    {
        MainThread.Abort();
        // Gives the aborted thread 100 ms to unwind before its handle is closed.
        Thread.Sleep(100);
        Module1.CloseHandle(LocalHIDWriteHandle);
        // Both handles are reset to -1, the Win32 invalid-handle value, so later code can tell
        // that the device is closed. Only the write handle is passed to CloseHandle.
        LocalHIDWriteHandle = (void*)-1;
        LocalHIDReadHandle = (void*)-1;
    }

    /// <summary>
    /// Returns true without touching the device or the handles.
    /// </summary>
    [return : MarshalAs(UnmanagedType.U1)] 
    public override bool Disconnect()
    {
        return true;
    }

    /// <summary>
    /// Waits up to 200 ms for any earlier acknowledgement to clear, then marks an acknowledgement
    /// as pending before sending the passkey. Returns the send result.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public override bool Unlock()
    {
        WaitForAck(200);
        // Set before the send so the reply cannot arrive ahead of the flag being raised.
        WaitingForAck = true;
        return SendEncryptionPasskey();
    }

    /// <summary>
    /// Configures which message kinds the receiver reports. Legacy receivers only get the local
    /// polling flag set. Other receivers are taken out of polling into command mode, given each
    /// mode in turn, and put back into data mode. The result of that last step is returned.
    /// </summary>
    [return : MarshalAs(UnmanagedType.U1)]
    public override bool StartPolling()
    {
        // Legacy receivers are not sent any mode commands; their stream goes through
        // BuildLegacyPollingMessage.
        if (Legacy == true)
        {
            bIsPolling = true;
            return true;
        }
        else
        {
            // Polling is stopped and command mode entered first, because the mode-setting commands
            // below are only sent from command mode.
            EndPolling();
            EnterCommandMode();
            // Version is parsed only once. A non-numeric Version throws FormatException, which is
            // swallowed, so RIVersion stays 0 and the bitmask branch below runs.
            if (RIVersion == 0)
            {
                try
                {
                    RIVersion = Convert.ToDouble(Version);
                }
                catch (FormatException ex)
                {
                }
            }
            // The single advanced mode value is used only when it is set and the firmware is newer
            // than 2.8. For example, Version "4.7" gives RIVersion 4.7, so an AdvReceiveMode of
            // Single also turns on SingleDigitEnhanced.
            if ((AdvReceiveMode > 0) & (RIVersion > 2.8))
            {
                SetPollingMode((byte)AdvReceiveMode, true);
                if ((AdvReceiveMode == (int)ReceiveModeEnum.Single) & (RIVersion > 4.6))
                {
                    SetPollingMode((byte)ReceiveModeEnum.SingleDigitEnhanced, true);
                }
                // ZeroBased and AllowDuplicates are sent with their current values, so they are
                // switched off as well as on.
                SetPollingMode((byte)ReceiveModeEnum.ZeroBased, ZeroBased);
                SetPollingMode((byte)ReceiveModeEnum.AllowDuplicates, AllowDuplicates);
            }
            else
            {
                // Older path: each bit set in ReceiveMode turns on its own mode. Several bits can
                // be set together.
                if ((ReceiveMode & ((int)ReceiveModesEnum.Basic)) != 0)
                {
                    SetPollingMode((byte)ReceiveModeEnum.Basic, true);
                }
                if ((ReceiveMode & ((int)ReceiveModesEnum.SingleDigit)) != 0)
                {
                    SetPollingMode((byte)ReceiveModeEnum.Single, true);
                    if ((AdvReceiveMode == (int)ReceiveModeEnum.Single) & (RIVersion > 4.6))
                    {
                        SetPollingMode((byte)ReceiveModeEnum.SingleDigitEnhanced, true);
                    }
                }
                if ((ReceiveMode & ((int)ReceiveModesEnum.SmartCommand)) != 0)
                {
                    SetPollingMode((byte)ReceiveModeEnum.SmartCommand, true);
                }
                // MultiAnswer is served by SmartCommand mode plus the local _InMultiAnswerMode
                // flag. Any other bitmask setup clears that flag.
                if ((ReceiveMode & ((int)ReceiveModesEnum.MultiAnswer)) != 0)
                {
                    SetPollingMode((byte)ReceiveModeEnum.SmartCommand, true);
                    _InMultiAnswerMode = true;
                }
                else
                {
                    _InMultiAnswerMode = false;
                }
            }
            // These modes are applied after either branch, driven only by the ReceiveMode bits.
            if ((ReceiveMode & ((int)ReceiveModesEnum.Text)) != 0)
            {
                SetPollingMode((byte)ReceiveModeEnum.SmartText, true);
            }
            if ((ReceiveMode & ((int)ReceiveModesEnum.Presenter)) != 0)
            {
                SetPollingMode((byte)ReceiveModeEnum.Presenter, true);
            }
            if ((ReceiveMode & ((int)ReceiveModesEnum.MultiDigit)) != 0)
            {
                SetPollingMode((byte)ReceiveModeEnum.MultiDigit, true);
            }
            if ((ReceiveMode & ((int)ReceiveModesEnum.Question)) != 0)
            {
                SetPollingMode((byte)ReceiveModeEnum.Question, true);
            }
            if ((ReceiveMode & ((int)ReceiveModesEnum.Question)) != 0)
            {
                SetPollingMode((byte)ReceiveModeEnum.UserData, true);
            }
            // The method succeeds only if the receiver returns to data mode.
            return EnterDataMode();
        }
    }

    /// <summary>
    /// Copies the stored 65-byte command reply into Buffer, which must hold at least 65 bytes.
    /// Returns whether that reply came from firmware.
    /// </summary>
    [return : MarshalAs(UnmanagedType.U1)]
    unsafe public override bool ReadResponse(byte* Buffer)
    {
        int I = 0;
        do
        {
            Buffer[I] = CommandResponse[I];
            ++I;
        }
        while (I < 65);
        return FirmwareResponse;
    }
    /// <summary>
    /// Busy-waits in 1 ms sleeps until _WaitingForAck is cleared elsewhere or Timeout milliseconds
    /// pass. A Timeout of 0 or less puts Stop at or before the current time, so it returns at once.
    /// </summary>
    public override void WaitForAck(int Timeout)
    {
        DateTime Start = DateTime.Now;
        DateTime Stop = Start.AddMilliseconds(Timeout);
        DateTime Cur = DateTime.Now;
        if (Stop > Cur)
        {
            // The flag is read fresh on each pass, so another thread clearing it ends the wait
            // within about a millisecond.
            while (_WaitingForAck)
            {
                Thread CT = Thread.CurrentThread;
                Thread.Sleep(1);
                Cur = DateTime.Now;
                if (Stop <= Cur)
                {
                    break;
                }
            }
        }
    }
    /// <summary>
    /// Queues a raw message; it is not sent here.
    /// </summary>
    public override void AddMessage(byte[] Message)
    {
        oMessages.Enqueue(Message);
    }
    #endregion

    #region Private Sub / Functions
    /// <summary>
    /// Reads the six ASCII serial characters from the report. The text goes to serialNumber and
    /// HIDDevice.ActiveSerialNumber, and its hexadecimal value goes to SerialBuffer.
    /// </summary>
    unsafe void BuildSerialNumber(byte* Buffer)
    {
        byte[] serialBuffer = new byte[6];
        serialBuffer[0] = Buffer[HIDConstants.serialNumberStart];
        serialBuffer[1] = Buffer[HIDConstants.serialNumberStart + 1];
        serialBuffer[2] = Buffer[HIDConstants.serialNumberStart + 2];
        serialBuffer[3] = Buffer[HIDConstants.serialNumberStart + 3];
        serialBuffer[4] = Buffer[HIDConstants.serialNumberStart + 4];
        serialBuffer[5] = Buffer[HIDConstants.serialNumberStart + 5];
        string sNum = System.Text.ASCIIEncoding.ASCII.GetString(serialBuffer, 0, 6);
        serialNumber = System.Text.ASCIIEncoding.ASCII.GetString(serialBuffer, 0, 6);
        // Parsed as base 16, so "00A1F3" gives 41459. Characters that are not hex digits make
        // Convert.ToInt32 throw FormatException.
        int SNum = Convert.ToInt32(serialNumber, 16);
        SerialBuffer = SNum;
        DalveRix.HIDDevice.ActiveSerialNumber = sNum;
    }
    
    /// <summary>
    /// Adds iLen - 2 payload bytes from a legacy report to IRBuffer and raises an event once a
    /// whole message is buffered. Short messages go to ReceiverResponse; messages starting with
    /// byte 36 carry a count and text and go to SingleDigitTestData. Any byte 33 in the input, or
    /// input that would overflow the 512-byte buffer, discards everything buffered.
    /// </summary>
    unsafe void BuildLegacyPollingMessage(byte* Buffer, int iLen)
    {
        if (IRBufferCount == -1)
        {
            IRBuffer = new byte[512];
            IRBufferCount = 0;
        }
        System.Text.Encoding encoding = System.Text.Encoding.ASCII;
        // Rejects a negative payload length and anything that would write past IRBuffer. Either
        // case resets the count and drops the partial message.
        if ((iLen - 2) < 0 || IRBufferCount + (iLen - 2) > IRBuffer.Length)
        {
            IRBufferCount = 0;
            return;
        }
        int i = 0;
        if (0 < (iLen - 2))
        {
            do
            {
                IRBuffer[IRBufferCount + i] = Buffer[i];
                // Byte value 33 aborts the message at once. The bytes copied so far are abandoned
                // by resetting the count.
                if (IRBuffer[IRBufferCount + i] == 33)
                {
                    IRBufferCount = 0;
                    return;
                }
                ++i;
            }
            while (i < (iLen - 2));
        }
        // Only once the whole chunk is copied does the count advance, so an aborted chunk leaves
        // no partial length behind.
        IRBufferCount += (iLen - 2);
        if (IRBufferCount < 1)
        {
            return;
        }
        int iEnd = IRBufferCount - 1;
        // A single trailing byte 32 is trimmed by shrinking the count. The byte stays in the array
        // but is ignored.
        if (IRBuffer[iEnd] == 32)
        {
            IRBufferCount = iEnd;
        }
        // Short form: six serial characters at 0–5 and one response character at 6, raised
        // immediately. The buffer is then cleared.
        if (IRBuffer[0] != 36)
        {
            HIDResponseEventArgs eventArgs;
            string sSer = encoding.GetString(IRBuffer, 0, 6);
            string ss = encoding.GetString(IRBuffer, 6, 1);
            eventArgs = new HIDResponseEventArgs(serialNumber, sSer, ss);
            ReceiverResponse(eventArgs);
            IRBufferCount = 0;
        }
        else
        {
            // Long form needs at least 13 bytes, enough for the three-digit count at offsets
            // 10–12, before the length can be judged.
            if (IRBufferCount < 13)
            {
                return;
            }
            // The count is parsed as a decimal string; non-digits there throw FormatException.
            int Cnt = Convert.ToInt32(encoding.GetString(IRBuffer, 10, 3));
            // Required length grows by 11 bytes per ten counted items above the first ten. For
            // example, Cnt 25 gives (24 / 10) * 11 + 24 = 46 bytes. Until then the bytes stay
            // buffered for the next call.
            if (IRBufferCount >= ((Cnt - 1) / 10 * 11 + 24))
            {
                HIDResponseEventArgs eventArgs;
                string ss = encoding.GetString(IRBuffer, 7, 3);
                string ser = encoding.GetString(IRBuffer, 1, 6);
                // Serial sits at 1–6, a three-character code at 7–9, and everything after offset
                // 13 is passed as text.
                string sText = encoding.GetString(IRBuffer, 13, IRBufferCount - 13);
                eventArgs = new HIDResponseEventArgs(serialNumber, ser, ss, sText, 0);
                SingleDigitTestData(eventArgs);
                IRBufferCount = 0;
            }
        }
    }

    /// <summary>
    /// Standard single response: six serial characters at Start + 3 and one response character at
    /// Start + 9, raised via ReceiverResponse.
    /// </summary>
    unsafe void BuildStdPollingMessage(byte* Buffer)
    {
        int I;
        byte[] btSerBuffer;
        System.Text.Encoding encoding = System.Text.Encoding.ASCII;
        btSerBuffer = new byte[6];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btSerBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string sSer = encoding.GetString(btSerBuffer, 0, 6);
        // The serial array is reused. Only its first byte is overwritten and decoded, giving a
        // one-character string.
        btSerBuffer[0] = Buffer[HIDConstants.Start + 9];
        string ss = encoding.GetString(btSerBuffer, 0, 1);
        HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, sSer, ss);
        ReceiverResponse(eventArgs);
    }

    /// <summary>
    /// Decodes an enhanced report. The serial comes from Start + 3, and 16 bytes from Start + 11
    /// give a 15-character ID string, mapped through caNXTMap and raised via IDDataData. When
    /// CommandByte is 132, the 16th byte is also raised as a response character.
    /// </summary>
    unsafe void BuildEnhStdPollingMessage(int CommandByte, byte* Buffer)
    {
        int I;
        int J;
        byte[] btSerBuffer, btBuffer;
        string response, data;
        btSerBuffer = new byte[15];
        btBuffer = new byte[16];
        J = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btSerBuffer[J] = pTemp[J];
                ++J;
            }
            while (J < 6);
        }
        string idData = System.Text.ASCIIEncoding.ASCII.GetString(btSerBuffer, 0, 6);
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 11];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 16);
        }
        J = 0;
        do
        {
            btSerBuffer[J] = btBuffer[J];
            ++J;
        }
        while (J < 15);
        // Only the first 15 payload bytes form the ID string, and they go through the character
        // map, not plain ASCII.
        data = MakeString(btBuffer, 0, 15, caNXTMap);
        HIDResponseEventArgs eventArgs1, eventArgs2;
        eventArgs1 = new HIDResponseEventArgs(serialNumber, idData, data);
        IDDataData(eventArgs1);
        // The response event follows the ID event, so handlers see the ID first.
        if (CommandByte == 132)
        {
            btSerBuffer[0] = btBuffer[15];
            response = System.Text.ASCIIEncoding.ASCII.GetString(btSerBuffer, 0, 1);
            eventArgs2 = new HIDResponseEventArgs(serialNumber, idData, response);
            ReceiverResponse(eventArgs2);
        }
    }

    /// <summary>
    /// Copies 32 bytes from Start + 3 and stores them, mapped through caXRMap, in UserArea. No
    /// event is raised.
    /// </summary>
    unsafe void BuildUserAreaMessage(byte* Buffer)
    {
        int I;
        byte[] btBuffer = new byte[32];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 32);
        }
        UserArea = MakeString(btBuffer, 0, 32, caXRMap);
    }

    /// <summary>
    /// Builds a version string from two bytes joined by '.', so bytes '4' and '7' give "4.7".
    /// StartPolling later parses that into RIVersion.
    /// </summary>
    unsafe void BuildVersionMessage(byte* Buffer)
    {
        byte[] btBuffer = new byte[3];
        btBuffer[0] = Buffer[HIDConstants.Start + 3];
        btBuffer[1] = (byte)'.';
        btBuffer[2] = Buffer[HIDConstants.Start + 4];
        Version = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 3);
    }

    /// <summary>
    /// Stores four ASCII bytes from Start + 3 as HIDVersion, without a separator.
    /// </summary>
    unsafe void BuildHIDVersionMessage(byte* Buffer)
    {
        byte[] btBuffer = new byte[4];
        btBuffer[0] = Buffer[HIDConstants.Start + 3];
        btBuffer[1] = Buffer[HIDConstants.Start + 4];
        btBuffer[2] = Buffer[HIDConstants.Start + 5];
        btBuffer[3] = Buffer[HIDConstants.Start + 6];
        HIDVersion = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, btBuffer.Length);
    }

    /// <summary>
    /// Decodes an NXT test message. The serial comes from Start + 3, the 16-byte payload from Start
    /// + 11, and a six-digit decimal number from payload bytes 2–7. The byte at Start + 9 and the
    /// number go into the event.
    /// </summary>
    unsafe void BuildNXTTestMessage(byte* Buffer)
    {
        int I;
        byte[] btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 11];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 16);
        }
        I = 0;
        int J = 0;
        do
        {
            // Each byte is treated as a decimal digit ('0' subtracted), so payload "..001234"
            // gives 1234. Bytes that are not digits can push the total out of range.
            I = I * 10 + btBuffer[J + 2] - (int)'0';
            ++J;
        }
        while (J < 6);
        // Any result below 0 or above 999999 comes from bytes that were not digits, and is
        // replaced by 0.
        if (I < 0)
        {
            I = 0;
        }
        else if (I > 999999)
        {
            I = 0;
        }
        NXTTestResponseEventArgs eventArgs = new NXTTestResponseEventArgs(serialNumber, strSer, btBuffer, Buffer[HIDConstants.Start + 9], I);
        NXTTestMessage(eventArgs);
    }

    /// <summary>
    /// Same serial and payload layout as the other test messages, but taken at fixed offsets 3 and
    /// 11 instead of relative to HIDConstants.Start. The first payload byte is passed as the
    /// event's numeric field.
    /// </summary>
    unsafe void BuildNXTTestBlock(byte* Buffer)
    {
        int I;
        byte[] btBuffer = new byte[16];
        I = 0;
        {
            byte* pSource = &Buffer[3];
            do
            {
                btBuffer[I] = pSource[I];
                ++I;
            }
            while (I < 6);
        }
        string strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        I = 0;
        {
            byte* pSource = &Buffer[11];
            do
            {
                btBuffer[I] = pSource[I];
                ++I;
            }
            while (I < 16);
        }
        NXTTestResponseEventArgs eventArgs = new NXTTestResponseEventArgs(serialNumber, strSer, btBuffer, btBuffer[0]);
        NXTTestBlock(eventArgs);
    }

    /// <summary>
    /// Rebuilds an NXT send transfer and answers it. Counter 0 is a header with a hex length and a
    /// code, counters 1 to n carry 16-byte slices in order, and 65535 closes the transfer. A
    /// closing packet checks length and byte sum, raises NXTTestSend on success and always queues a
    /// 36-byte reply frame with a status byte at 9.
    /// </summary>
    unsafe void BuildNXTTestSend(byte* Buffer)
    {
        int I;
        string strSer;
        PacketData Data = null;
        byte[] btBuffer, iBuffer;
        // The counter is big-endian over two bytes, so 65535 means both bytes are 0xFF.
        int iCounter = (Buffer[HIDConstants.Start + 9] * 256 + Buffer[HIDConstants.Start + 10]);
        btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        // No transfer in progress for this sender.
        if (oLargePackets.ContainsKey(strSer) == false)
        {
            // A closing packet with no open transfer, after a recent success, is answered again
            // with status 1 (space-filled), without raising the event a second time.
            if ((iCounter == 65535) && (oLastLargeSend.ContainsKey(strSer) == true))
            {
                byte[] Message = new byte[36];
                Message[0] = 0x2;
                Message[1] = 0x54;
                int A = 0;
                do
                {
                    Message[A + 2] = (byte)strSer[A];
                    ++A;
                }
                while (A < 6);
                Message[8] = 0x76;
                Message[9] = 0x1;
                A = 0;
                do
                {
                    Message[A + 10] = 0x20;
                    ++A;
                }
                while (A < 25);
                Message[35] = 0x3;
                oMessages.Enqueue(Message);
                return;
            }
            // A new transfer starts, so the record of the last success is dropped and a later
            // repeat closing packet is no longer re-acknowledged.
            if (oLastLargeSend.ContainsKey(strSer) == true)
            {
                oLastLargeSend.Remove(strSer);
            }
            Data = new PacketData();
            Data.Buffer = new byte[2048];
            Data.Length = 0;
            Data.FinalLength = 0;
            Data.PacketCount = -1;
            oLargePackets.Add(strSer, Data);
        }
        else
        {
            oLargePackets.TryGetValue(strSer, out Data);
        }
        // Header packet: resets the length and starts the packet sequence at 0, so packet 1 is the
        // only one accepted next.
        if (iCounter == 0)
        {
            Data.Length = 0;
            I = 0;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 11];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 12);
            }
            Data.PacketCount = 0;
            // The first four header bytes are hex digits; anything outside 0–9 and A–F counts as
            // 0. For example, "01A0" becomes 0, 1, 10, 0.
            for (I = 0; I < 4; ++I)
            {
                byte bt = btBuffer[I];
                if ((bt > 47) && (bt < 59))
                {
                    btBuffer[I] = (byte)(bt - 48);
                }
                else if ((bt > 64) && (bt < 71))
                {
                    btBuffer[I] = (byte)(bt - 55);
                }
                else
                {
                    btBuffer[I] = 0;
                }
            }
            // Folds the four digits in base 16: "01A0" gives ((0*16+1)*16+10)*16+0 = 416 bytes, so
            // 26 packets.
            Data.FinalLength = ((btBuffer[0] * 16 + btBuffer[1]) * 16 + btBuffer[2]) * 16 + btBuffer[3];
            // Code bytes 4–9 were not touched by the digit conversion, so they are still raw
            // ASCII.
            Data.Code = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 4, 6);
            // Sixteen bytes of slack hold one more packet when Length already equals FinalLength,
            // which the middle-packet test still lets through.
            Data.Buffer = new byte[Data.FinalLength + 16];
        }
        else if (iCounter == 65535)
        {
            // Closing packet: fewer bytes than announced marks the transfer failed before the
            // checksum is taken.
            int iCheck = 0;
            if (Data.Length < Data.FinalLength)
            {
                Data.PacketCount = -1;
            }
            I = 0;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 11];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 12);
            }
            // Checksum is the sum of the first FinalLength bytes mod 256. The expected value is
            // the closing packet's byte at Start + 14 (btBuffer[3]).
            if (Data.PacketCount != -1)
            {
                I = 0;
                if (0 < Data.FinalLength)
                {
                    iBuffer = Data.Buffer;
                    do
                    {
                        iCheck += iBuffer[I];
                        ++I;
                    }
                    while (I < Data.FinalLength);
                }
                iCheck %= 256;
            }
            // Success needs a matching sum, an unbroken sequence and _FailCRC off. The event then
            // gets the whole buffer and FinalLength.
            if (((iCheck == btBuffer[3]) && (Data.PacketCount != -1)) && !_FailCRC)
            {
                NXTTestResponseEventArgs eventArgs;
                eventArgs = new NXTTestResponseEventArgs(serialNumber, strSer, Data.Buffer, 1, Data.FinalLength);
                NXTTestSend(eventArgs);
                byte[] Message = new byte[36];
                Message[0] = 0x2;
                Message[1] = 0x54;
                int A = 0;
                do
                {
                    Message[A + 2] = (byte)strSer[A];
                    ++A;
                }
                while (A < 6);
                Message[8] = 0x76;
                Message[9] = 0x1;
                A = 0;
                do
                {
                    Message[A + 10] = 0x0;
                    ++A;
                }
                while (A < 25);
                Message[35] = 0x3;
                oMessages.Enqueue(Message);
                DateTime lastSent = DateTime.Now;
                // Records the success so a repeated closing packet from this sender is answered
                // without redelivery.
                oLastLargeSend.Add(strSer, lastSent);
            }
            else
            {
                // Failure reply: status 0, byte 10 holds the computed sum (or 0xFF when it is 6 or
                // less), and bytes 11–12 hold the packet count with 128 added to the high byte.
                byte[] Message = new byte[36];
                Message[0] = 0x2;
                Message[1] = 0x54;
                int A = 0;
                do
                {
                    Message[A + 2] = (byte)strSer[A];
                    ++A;
                }
                while (A < 6);
                Message[8] = 0x76;
                Message[9] = 0x0;
                A = 0;
                do
                {
                    Message[A + 10] = 0x0;
                    ++A;
                }
                while (A < 25);
                if (iCheck > 0x06)
                {
                    Message[10] = (byte)iCheck;
                }
                else
                {
                    Message[10] = 0xFF;
                }
                // For example, count 5 gives 128 and 5. A failed sequence (-1) gives 128 and 255,
                // because -1 / 256 is 0 and (byte)(-1 % 256) is 255.
                Message[11] = (byte)(Data.PacketCount / 256 + 128);
                Message[12] = (byte)(Data.PacketCount % 256);
                Message[35] = 0x3;
                oMessages.Enqueue(Message);
            }
            // The entry is dropped whether the transfer passed or failed, so the next packet from
            // this sender starts fresh.
            oLargePackets.Remove(strSer);
        }
        else
        {
            // Middle packet: accepted only while the sequence is intact and the next expected
            // number arrives.
            if (Data.Length <= Data.FinalLength)
            {
                I = Data.PacketCount;
                if (I > -1)
                {
                    // Packet n is written at (n - 1) * 16, so packet 3 fills bytes 32–47 whatever
                    // the arrival timing.
                    if (I == (iCounter - 1))
                    {
                        Data.PacketCount = iCounter;
                        I = 0;
                        {
                            byte* pTemp = &Buffer[HIDConstants.Start + 11];
                            do
                            {
                                btBuffer[I] = pTemp[I];
                                ++I;
                            }
                            while (I < 16);
                        }
                        I = 0;
                        int iOffset = iCounter * 16 - 16;
                        do
                        {
                            Data.Buffer[iOffset + I] = btBuffer[I];
                            ++I;
                        }
                        while (I < 16);
                        Data.Length += 16;
                    }
                    else if (I < iCounter)
                    {
                        // A packet ahead of the expected number means one was lost, so the
                        // transfer is marked failed. A repeat of an earlier number is ignored.
                        Data.PacketCount = -1;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Handles NXT test responses. The counter is decimal (high * 100 + low). A report with a
    /// nonzero high byte and a low byte other than 255 is a single 16-byte response raised at once.
    /// Others are slices of a multi-report transfer: counter 0 is the header, 25755 (both bytes
    /// 255) closes it.
    /// </summary>
    unsafe void BuildNXTTestResponse(byte* Buffer)
    {
        int I;
        PacketData Data = null;
        byte[] btBuffer;
        string strSer;
        int iCounter = Buffer[HIDConstants.Start + 9] * 100 + Buffer[HIDConstants.Start + 10];
        btBuffer = new byte[16];
        I = 0;
        do
        {
            btBuffer[I] = Buffer[HIDConstants.Start + 3 + I];
            ++I;
        }
        while (I < 6);
        strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        // Single-report case: the payload from Start + 11 is raised along with the raw high and
        // low counter bytes.
        if ((Buffer[HIDConstants.Start + 9] != 0) && (Buffer[HIDConstants.Start + 10] != 255))
        {
            NXTTestResponseEventArgs eventArgs;
            I = 0;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 11];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 16);
            }
            eventArgs = new NXTTestResponseEventArgs(serialNumber, strSer, btBuffer, Buffer[HIDConstants.Start + 9], (int)Buffer[HIDConstants.Start + 10]);
            NXTTestResponse(eventArgs);
        }
        else
        {
            // Multi-report case: only counters with a zero high byte or a low byte of 255 reach
            // here.
            if (!oLargePackets.ContainsKey(strSer))
            {
                Data = new PacketData();
                Data.Buffer = new byte[2048];
                Data.Length = 0;
                Data.FinalLength = 0;
                Data.Location = 0;
                Data.PacketCount = -1;
                oLargePackets.Add(strSer, Data);
            }
            else
            {
                oLargePackets.TryGetValue(strSer, out Data);
            }
            if (iCounter == 0)
            {
                Data.Length = 0;
                // Copies header bytes Start + 9 to Start + 18 into positions 6–15, above the
                // serial.
                I = 6;
                {
                    byte* pTemp = &Buffer[HIDConstants.Start + 3];
                    do
                    {
                        btBuffer[I] = pTemp[I];
                        ++I;
                    }
                    while (I < 16);
                }
                Data.PacketCount = 0;
                // Length is four decimal ASCII digits at Start + 11 to Start + 14, so "0100" gives
                // 100 bytes, and non-digits throw FormatException.
                string sLength = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 8, 4);
                Data.FinalLength = Convert.ToInt32(sLength);
                // The location byte at Start + 15 is kept and passed to the event when the
                // transfer completes.
                Data.Location = btBuffer[12];
                Data.Buffer = new byte[Data.FinalLength + 16];
            }
            else if (iCounter == 25755)
            {
                // The close has no checksum; completeness and unbroken order alone decide success.
                if (Data.Length < Data.FinalLength)
                {
                    Data.PacketCount = -1;
                }
                if (Data.PacketCount != -1)
                {
                    I = 0;
                    fixed (byte* pTemp = &btBuffer[0])
                    {
                        do
                        {
                            pTemp[I] = Buffer[I];
                            ++I;
                        }
                        while (I < 16);
                    }
                    NXTTestResponseEventArgs eventArgs;
                    // Success raises a response with fixed code 0xF6 and the stored location. The
                    // entry is removed only on this path; a failed transfer keeps its entry until
                    // the next header resets it.
                    eventArgs = new NXTTestResponseEventArgs(serialNumber, strSer, Data.Buffer, 0xF6, Data.Location);
                    NXTTestResponse(eventArgs);
                    oLargePackets.Remove(strSer);
                }
            }
            else
            {
                if (Data.Length <= Data.FinalLength)
                {
                    I = Data.PacketCount;
                    if (I > -1)
                    {
                        // In-order packets are placed by number at (n - 1) * 16; a packet ahead of
                        // the expected number breaks the sequence, and repeats are ignored.
                        if (I == (iCounter - 1))
                        {
                            Data.PacketCount = iCounter;
                            I = 0;
                            fixed (byte* pTemp = &btBuffer[0])
                            {
                                do
                                {
                                    pTemp[I] = Buffer[HIDConstants.Start + 11 + I];
                                    ++I;
                                }
                                while (I < 16);
                            }
                            I = 0;
                            int iOffset = iCounter * 16 - 16;
                            do
                            {
                                Data.Buffer[iOffset + I] = btBuffer[I];
                                ++I;
                            }
                            while (I < 16);
                            Data.Length += 16;
                        }
                        else if (I < iCounter)
                        {
                            Data.PacketCount = -1;
                        }
                    }
                }
            }
        }
    }


    /// <summary>
    /// Stores three ASCII bytes from Start + 3 as the Channel string; no event is raised.
    /// </summary>
    unsafe void BuildChannelMessage(byte* Buffer)
    {
        byte[] btBuffer = new byte[3];
        btBuffer[0] = Buffer[HIDConstants.Start + 3];
        btBuffer[1] = Buffer[HIDConstants.Start + 4];
        btBuffer[2] = Buffer[HIDConstants.Start + 5];
        Channel = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 3);
    }

    /// <summary>
    /// Single-report alpha data: serial from Start + 3 and 16 payload bytes from Start + 11, mapped
    /// through caXRMap and raised via AlphaDataData.
    /// </summary>
    unsafe void BuildAlphaDataMsg(byte* Buffer)
    {
        int I;
        byte[] btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string sSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 11];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 16);
        }
        string ss = MakeString(btBuffer, 0, 16, caXRMap);
        HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, sSer, ss);
        AlphaDataData(eventArgs);
    }

    /// <summary>
    /// Same layout as BuildAlphaDataMsg but decodes the payload with caNXTMap; both raise
    /// AlphaDataData.
    /// </summary>
    unsafe void BuildAlphaDataNXTMsg(byte* Buffer)
    {
        int I;
        byte[] btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string sSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 11];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 16);
        }
        string ss = MakeString(btBuffer, 0, 16, caNXTMap);
        HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, sSer, ss);
        AlphaDataData(eventArgs);
    }

    /// <summary>
    /// Presenter button report: serial from Start + 3 and one button byte from Start + 26, raised
    /// as a one-character string via PresentationData.
    /// </summary>
    unsafe void BuildPresenterMsg(byte* Buffer)
    {
        int I;
        byte[] btBuffer;
        byte PresBtn;
        string sVol;
        btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string sSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        PresBtn = Buffer[HIDConstants.Start + 26];
        // Values below 32 are shifted up by '0', so button 3 becomes "3"; larger values are passed
        // as their own character.
        if (PresBtn < 32)
        {
            btBuffer[0] = (byte)(PresBtn + (int)'0');
        }
        else
        {
            btBuffer[0] = PresBtn;
        }
        sVol = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 1);
        HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, sSer, sVol);
        PresentationData(eventArgs);
    }

    /// <summary>
    /// Multi-digit report: serial plus 16 payload bytes decoded as plain ASCII, not through a
    /// character map, raised via MultiDigitData.
    /// </summary>
    unsafe void BuildMultiDigitMsg(byte* Buffer)
    {
        int I;
        byte[] btBuffer;
        btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string sSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 11];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 16);
        }
        string str = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 16);
        HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, sSer, str);
        MultiDigitData(eventArgs);
    }

    /// <summary>
    /// Question report: serial plus 16 payload bytes mapped through caXRMap and raised via
    /// QuestionDataData.
    /// </summary>
    unsafe void BuildQuestionDataMsg(byte* Buffer)
    {
        int I;
        byte[] btBuffer;
        btBuffer = new byte[16];
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 3];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 6);
        }
        string sSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        I = 0;
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 11];
            do
            {
                btBuffer[I] = pTemp[I];
                ++I;
            }
            while (I < 16);
        }
        string str = MakeString(btBuffer, 0, 16, caXRMap);
        HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, sSer, str);
        QuestionDataData(eventArgs);
    }

    /// <summary>
    /// Rebuilds tab-separated user data. It uses the decimal counter and the same header layout as
    /// BuildNXTTestResponse; counter 25755 closes the transfer. Packets are appended in arrival
    /// order. On a valid close the text is split on tab bytes and raised via UserDataData.
    /// </summary>
    unsafe void BuildUserDataMsg2(byte* Buffer, int Mode, int RemainingLength)
    {
        int I;
        PacketData Data = null;
        byte[] btBuffer;
        string strSer, sData;
        int iCounter = Buffer[HIDConstants.Start + 9] * 100 + Buffer[HIDConstants.Start + 10];
        btBuffer = new byte[16];
        I = 0;
        do
        {
            btBuffer[I] = Buffer[HIDConstants.Start + 3 + I];
            ++I;
        }
        while (I < 6);
        strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        if (oLargePackets.ContainsKey(strSer) == false)
        {
            Data = new PacketData();
            Data.Buffer = new byte[2048];
            Data.Length = 0;
            Data.FinalLength = 0;
            oLargePackets.Add(strSer, Data);
        }
        else
        {
            oLargePackets.TryGetValue(strSer, out Data);
        }
        if (iCounter == 0)
        {
            Data.Length = 0;
            I = 6;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 3];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 16);
            }
            Data.PacketCount = 0;
            // Length is four decimal digits at header positions 8–11 (Start + 11 to Start + 14);
            // non-digits throw FormatException.
            string sLength = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 8, 4);
            Data.FinalLength = Convert.ToInt32(sLength);
            Data.Buffer = new byte[Data.FinalLength + 16];
        }
        else if (iCounter == 25755)
        {
            int iCheck = 0;
            if (Data.Length < Data.FinalLength)
            {
                Data.PacketCount = -1;
            }
            if (Data.PacketCount != -1)
            {
                I = 0;
                // The sum covers Data.Length bytes, so padding in the last 16-byte packet is
                // included. The expected value is at Start + 14.
                if (0 < Data.Length)
                {
                    byte[] iTemp = Data.Buffer;
                    do
                    {
                        iCheck += iTemp[I];
                        ++I;
                    }
                    while (I < Data.Length);
                }
                iCheck %= 256;
            }
            if (((iCheck == Buffer[HIDConstants.Start + 12 + 2]) && (Data.PacketCount != -1)) && !_FailCRC)
            {
                int I2, iField;
                I2 = 0;
                iField = 0;
                string s1, s2;
                s1 = ""; s2 = ""; sData = "";
                I = 0;
                if (0 < Data.FinalLength)
                {
                    do
                    {
                        byte[] bData = Data.Buffer;
                        // Each tab byte (9) ends a field: the first goes to s1, the second to s2,
                        // later ones are skipped, and the text after the last tab becomes sData.
                        if (bData[I] == 9)
                        {
                            switch (iField)
                            {
                                case 0:
                                    s1 = MakeString(bData, I2, I - I2, caXRMap);
                                    break;
                                case 1:
                                    s2 = MakeString(bData, I2, I - I2, caXRMap);
                                    break;
                                case 2:
                                    string s = MakeString(bData, I2, I - I2, caXRMap);
                                    break;
                            }
                            I2 = I + 1;
                            ++iField;
                        }
                        ++I;
                    }
                    while (I < Data.FinalLength);
                }
                sData = MakeString(Data.Buffer, I2, I - I2, caXRMap);
                // For example, "A\tB\tC\tD" yields s1 "A", s2 "B", sData "D", raised as "A\tB\tD".
                string Data1 = s1 + "\t" + s2 + "\t" + sData;
                HIDResponseEventArgs eventArgs = new HIDResponseEventArgs(serialNumber, strSer, Data1);
                UserDataData(eventArgs);
            }
            // The entry is removed after every close, whether or not the checksum matched.
            oLargePackets.Remove(strSer);
        }
        else if (Data.Length < Data.FinalLength)
        {
            // Bytes are appended at the current length before the number is checked, so an
            // out-of-order packet still fills a slot and still advances Length.
            I = 0;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 11];
                do
                {
                    Data.Buffer[Data.Length + I] = pTemp[I];
                    ++I;
                }
                while (I < 16);
            }
            int iLocalPacket = Data.PacketCount;
            if (iLocalPacket > -1)
            {
                int iNum = Buffer[HIDConstants.Start + 9] * 100 + Buffer[HIDConstants.Start + 10];
                if (iLocalPacket == (iNum - 1))
                {
                    Data.PacketCount = iNum;
                }
                else if (iLocalPacket < iCounter)
                {
                    Data.PacketCount = -1;
                }
            }
            // Accepted packets end once Length reaches FinalLength; for 100 bytes that is seven
            // packets (112 bytes), and an eighth marks the transfer failed.
            Data.Length += 16;
        }
        else
        {
            Data.PacketCount = -1;
        }
    }

    /// <summary>
    /// Rebuilds single-digit test data. It uses the decimal counter, a header with a four-digit
    /// length and an eight-character code, and a 25755 close that checks a byte sum before raising
    /// SingleDigitTestData with the text and code.
    /// </summary>
    unsafe void BuildSingleDataMsg(byte* Buffer, int Mode, int RemainingLength)
    {
        PacketData Data = null;
        int I;
        string strSer;
        byte[] btBuffer;
        int iCounter = (Buffer[HIDConstants.Start + 9] * 100 + Buffer[HIDConstants.Start + 10]);
        btBuffer = new byte[24];
        I = 0;
        do
        {
            btBuffer[I] = Buffer[HIDConstants.Start + 3 + I];
            ++I;
        }
        while (I < 6);
        strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        if (oLargePackets.ContainsKey(strSer) == false)
        {
            Data = new PacketData();
            Data.Buffer = new byte[2048];
            Data.Length = 0;
            Data.FinalLength = 0;
            oLargePackets.Add(strSer, Data);
        }
        else
        {
            oLargePackets.TryGetValue(strSer, out Data);
        }
        if (iCounter == 0)
        {
            Data.Length = 0;
            // Copies header bytes Start + 9 to Start + 22 into positions 6–19: length at 8–11,
            // code at 12–19.
            I = 6;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 3];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 20);
            }
            Data.PacketCount = 0;
            string sLength = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 8, 4);
            Data.FinalLength = Convert.ToInt32(sLength);
            Data.Code = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 12, 8);
            Data.Buffer = new byte[Data.FinalLength + 16];
        }
        else if (iCounter == 25755)
        {
            int iCheck = 0;
            int Loop;
            Loop = Data.PacketCount;
            // This close does not compare Length with FinalLength; only an unbroken sequence and
            // the checksum are required.
            if (Loop != -1)
            {
                I = 0;
                if (0 < Data.Length)
                {
                    byte[] temp = Data.Buffer;
                    do
                    {
                        iCheck += temp[I];
                        ++I;
                    }
                    while (I < Data.Length);
                }
                iCheck %= 256;
            }
            if (((iCheck == Buffer[HIDConstants.Start + 14])
            && (Loop != -1)) && !_FailCRC)
            {
                // Only FinalLength bytes are decoded, so padding from the last packet is left out
                // of the text.
                string sData = System.Text.ASCIIEncoding.ASCII.GetString(Data.Buffer, 0, Data.FinalLength);
                HIDResponseEventArgs eventArgs;
                eventArgs = new HIDResponseEventArgs(serialNumber, strSer, sData, Data.Code, 0);
                SingleDigitTestData(eventArgs);
            }
            oLargePackets.Remove(strSer);
        }
        else if (Data.Length < Data.FinalLength)
        {
            I = 0;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 11];
                do
                {
                    Data.Buffer[Data.Length + I] = pTemp[I];
                    ++I;
                }
                while (I < 16);
            }
            int iLocalPacket = Data.PacketCount;
            if (iLocalPacket > -1)
            {
                int iNum = Buffer[HIDConstants.Start + 9] * 100 + Buffer[HIDConstants.Start + 10];
                if (iLocalPacket == (iNum - 1))
                {
                    Data.PacketCount = iNum;
                }
                else
                {
                    // Any packet number other than the next one, including a repeat, marks the
                    // transfer failed.
                    Data.PacketCount = -1;
                }
            }
            Data.Length += 16;
        }
        else
        {
            // A packet arriving after the announced length is reached also fails the transfer.
            Data.PacketCount = -1;
        }
    }

    /// <summary>
    /// Rebuilds multi-report data for several message kinds. It uses the decimal counter and the
    /// same header as BuildSingleDataMsg, with slices placed by number. On the 25755 close an event
    /// is always raised, with a flag of 0 when length, order and checksum pass and 1 otherwise.
    /// Mode chooses the event.
    /// </summary>
    unsafe void BuildLargePacketMsg(int Mode, byte* Buffer, int Length, int RemainingLength)
    {
        PacketData Data = null;
        int I;
        byte[] btBuffer;
        int iCounter = (Buffer[HIDConstants.Start + 9] * 100 + Buffer[HIDConstants.Start + 10]);
        btBuffer = new byte[24];
        I = 0;
        do
        {
            btBuffer[I] = Buffer[HIDConstants.Start + 3 + I];
            ++I;
        }
        while (I < 6);
        string strSer = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 0, 6);
        if (oLargePackets.ContainsKey(strSer) == false)
        {
            Data = new PacketData();
            Data.Buffer = new byte[2048];
            Data.Length = 0;
            Data.FinalLength = 0;
            oLargePackets.Add(strSer, Data);
        }
        else
        {
            oLargePackets.TryGetValue(strSer, out Data);
        }
        int recv;
        if (iCounter == 0)
        {
            Data.Length = 0;
            I = 6;
            {
                byte* pTemp = &Buffer[HIDConstants.Start + 3];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 20);
            }
            Data.PacketCount = 0;
            string sLength = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 8, 4);
            Data.FinalLength = Convert.ToInt32(sLength);
            Data.Code = System.Text.ASCIIEncoding.ASCII.GetString(btBuffer, 12, 8);
            Data.Buffer = new byte[Data.FinalLength + 16];
        }
        else if (iCounter == 25755)
        {
            int iCheck = 0;
            if (Data.Length < Data.FinalLength)
            {
                Data.PacketCount = -1;
            }
            if (Data.PacketCount != -1)
            {
                I = 0;
                // Checksum is the sum of the first FinalLength bytes mod 256, compared with the
                // byte at Start + 14.
                if (0 < Data.FinalLength)
                {
                    byte[] btTemp = Data.Buffer;
                    do
                    {
                        iCheck += btTemp[I];
                        ++I;
                    }
                    while (I < Data.FinalLength);
                }
                iCheck %= 256;
            }
            I = 0;
            {
                byte* pTemp = &Buffer[HIDConstants.Start];
                do
                {
                    btBuffer[I] = pTemp[I];
                    ++I;
                }
                while (I < 24);
            }
            // Text is decoded through caNXTMap even when the transfer failed, so handlers receive
            // partial data flagged by recv.
            string sData = MakeString(Data.Buffer, 0, Data.FinalLength, caNXTMap);
            if (((iCheck == Buffer[HIDConstants.Start + 14]) && (Data.PacketCount != -1)) && !_FailCRC)
            {
                recv = 0;
            }
            else
            {
                recv = 1;
            }
            HIDResponseEventArgs eventArgs;
            eventArgs = new HIDResponseEventArgs(serialNumber, strSer, sData, Data.Code, recv);
            // Mode values outside the three listed combinations raise no event, but the entry is
            // still removed.
            switch (Mode)
            {
                case HIDConstants.MultiDigit + HIDConstants.Test:
                    MultiDigitTestData(eventArgs);
                    break;
                case HIDConstants.Question + HIDConstants.Data:
                    QuestionDataData(eventArgs);
                    break;
                case HIDConstants.Alpha + HIDConstants.Data:
                    AlphaDataData(eventArgs);
                    break;
            }
            oLargePackets.Remove(strSer);
        }
        else if (Data.Length <= Data.FinalLength)
        {
            int PacketCount = Data.PacketCount;
            if (PacketCount > -1)
            {
                if (PacketCount == (iCounter - 1))
                {
                    Data.PacketCount = iCounter;
                    I = 0;
                    {
                        byte* pTemp = &Buffer[HIDConstants.Start + 11];
                        do
                        {
                            // Packet n lands at (n - 1) * 16; the extra 16 bytes in the buffer
                            // hold the packet accepted when Length equals FinalLength.
                            Data.Buffer[iCounter * 16 - 16 + I] = pTemp[I];
                            ++I;
                        }
                        while (I < 16);
                    }
                    Data.Length += 16;
                }
                else if (PacketCount < iCounter)
                {
                    Data.PacketCount = -1;
                }
            }
        }
        else
        {
            // Packets arriving after Length exceeds FinalLength fail the transfer.
            Data.PacketCount = -1;
        }
    }
    /// <summary>
    /// Copies Length bytes starting at Start + 2 into a new array. A Length of 0 gives an empty
    /// array, and a negative Length makes the allocation throw.
    /// </summary>
    unsafe byte[] GetNetBytes(byte* Buffer, int Length)
    {
        int I;
        byte[] bTemp;
        bTemp = new byte[Length];
        I = 0;
        if (0 < Length)
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 2];
            do
            {
                bTemp[I] = pTemp[I];
                ++I;
            }
            while (I < Length);
        }
        return bTemp;
    }

    /// <summary>
    /// Same copy as GetNetBytes: Length bytes from Start + 2 into a new array.
    /// </summary>
    unsafe byte[] CopyNetBytes(byte* Buffer, int Length)
    {
        int I;
        byte[] bTemp;
        bTemp = new byte[Length];
        I = 0;
        if (0 < Length)
        {
            byte* pTemp = &Buffer[HIDConstants.Start + 2];
            do
            {
                bTemp[I] = pTemp[I];
                ++I;
            }
            while (I < Length);
        }
        return bTemp;
    }

    /// <summary>
    /// Converts iCount bytes from iStart into a string. With an empty Map each byte becomes the
    /// char with the same code; otherwise each byte indexes Map. A zero iCount gives an empty
    /// string.
    /// </summary>
    string MakeString(byte[] Data, int iStart, int iCount, char[] Map)
    {
        int I;
        char[] cTemp = new char[iCount];
        if (Map.Length == 0)
        {
            I = 0;
            if (0 < iCount)
            {
                do
                {
                    cTemp[I] = (char)Data[I + iStart];
                    ++I;
                }
                while (I < iCount);
            }
        }
        else
        {
            I = 0;
            if (0 < iCount)
            {
                do
                {
                    // The byte value is used as the index, so Map needs an entry for every byte
                    // value that can occur, or this throws IndexOutOfRangeException.
                    cTemp[I] = Map[Data[I + iStart]];
                    ++I;
                }
                while (I < iCount);
            }
        }
        return new string(cTemp);
    }
    #endregion

    #region IDisposable Support
    
    /// <summary>
    /// With Disposing true it shuts the device down the same way CloseDevice does. With false it
    /// does nothing, because the handles are released only on explicit disposal.
    /// </summary>
    protected virtual unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool Disposing)
    {
        if (Disposing)
        {
            MainThread.Abort();
            Thread.Sleep(100);
            Module1.CloseHandle(LocalHIDWriteHandle);
            LocalHIDWriteHandle = (void*)-1;
            LocalHIDReadHandle = (void*)-1;
        }
    }

    /// <summary>
    /// Disposes managed and unmanaged state and skips finalization, since the device has already
    /// been shut down.
    /// </summary>
    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }


    #endregion

}
