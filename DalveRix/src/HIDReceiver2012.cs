/*
 * Decodes HID input reports from a response receiver into event arguments and passes them to
 * event-raising methods such as ReceiverResponse, AlphaDataData and NXTTestResponse. Single-frame
 * reports carry a six-character ID at Buffer[3..8], with their payload at Buffer[9] or
 * Buffer[11..26]. Longer payloads arrive as a header frame, numbered 16-byte data frames and a
 * trailer frame, and are rebuilt per ID in oLargePackets. Several trailers are checked against a
 * one-byte sum of the rebuilt bytes. The NXT block transfer answers each trailer by queueing a
 * 36-byte acknowledgement frame on oMessages. StartPolling switches the receiver into command
 * mode, enables each selected receive mode through SetPollingMode, and then returns to data mode.
 */
using System.Text;
using System;
using System.Data;
using System.Threading;
using System.Collections.Generic;
using System.Runtime.InteropServices;

public partial class HIDReceiver2012 : IHIDReceiver, IDisposable
{
    #region "Private Dimensions"

    /// <summary>
    /// Multi-frame transfers in progress, keyed by the six-character ID or code from Buffer[3..8].
    /// An entry is created on the first frame for a key and removed when its trailer is handled,
    /// except in BuildNXTTestResponse, where it is removed only on success.
    /// </summary>
    private SortedList<string, PacketData> oLargePackets;
    /// <summary>
    /// Time each NXT block transfer last completed, keyed by code, so a repeated trailer can be
    /// acknowledged again without rebuilding anything. A non-trailer frame for the same code
    /// removes the entry.
    /// </summary>
    private SortedList<string, DateTime> oLastLargeSend;
    private int productId;
    private bool MessageProcessed;
    private bool bIsPolling;
    private bool _Connected;
    private bool updatingFirmware;
    private unsafe sbyte* Path;
    private bool FirmwareResponse;
    private bool PasskeySent;
    private bool _InMultiAnswerMode;
    /// <summary>
    /// Count of bytes held in IRBuffer for the legacy frame being assembled; the value -1 makes
    /// BuildLegacyPollingMessage allocate the 512-byte buffer on its next call.
    /// </summary>
    private int IRBufferCount;
    private byte[] IRBuffer;
    /// <summary>
    /// Holds at least 65 bytes, because ReadResponse copies exactly that many out of it.
    /// </summary>
    private byte[] CommandResponse;
    private Thread MainThread;
    private Thread WriteThread;
    private Thread UpdateThread;
    private Thread OTAThread;
    private double RIVersion;
    /// <summary>
    /// Outbound frames; AddMessage and the acknowledgement builders in BuildNXTTestSend both
    /// enqueue here.
    /// </summary>
    private Queue<byte[]> oMessages;
    private uint Noise1;
    private bool CommandSuccessful;
    private bool IsConnected;
    private bool OTAUpdating;
    private bool OTARunning;
    private int FileIndex;
    /// <summary>
    /// LineIndex, FileImageIndex and FileData are parallel lists: AddOTAUpdateImage appends to all
    /// three at once, so one position refers to the same image in each list.
    /// </summary>
    private List<int> LineIndex;
    private List<int> FileImageIndex;
    private List<byte[]> FileData;

    #endregion

    #region "Public Methods"

    public override unsafe bool Unlock()
    {
        // Waits up to 200 ms for any outstanding acknowledgement, then marks one as pending before
        // sending the passkey, whose result is returned.
        WaitForAck(200);
        WaitingForAck = true;
        return SendEncryptionPasskey();
    }

    public override unsafe bool StartPolling()
    {
        // Legacy receivers are not reconfigured; only the polling flag is set.
        if (Legacy == true)
        {
            bIsPolling = true;
            return true;
        }

        // Polling is ended before entering command mode, so every mode below is applied to a
        // receiver that is not polling.
        EndPolling();
        EnterCommandMode();
        // A positive AdvReceiveMode is passed straight through as the mode number, and the
        // ReceiveMode bits 1, 4, 8 and 128 are then ignored.
        if (AdvReceiveMode > 0)
        {
            SetPollingMode((byte) AdvReceiveMode, true);
            if (AdvReceiveMode == (int) ReceiveModes._97_RFID_SingleAndMulti)
                SetPollingMode((byte) ReceiveModes._148_Multi_Continuous, true);
            // Modes 145 and 146 carry the ZeroBased and AllowDuplicates flags as their on/off
            // value, rather than always being switched on.
            SetPollingMode((byte) 145 , ZeroBased);
            SetPollingMode((byte) 146, AllowDuplicates);
        }
        else
        {
            // Without an advanced mode, ReceiveMode is read as a bit mask. For example,
            // ReceiveMode = 5 enables mode 107 (bit 1) and mode 97 (bit 4).
            if ((ReceiveMode & 1) != 0)
                SetPollingMode(107, true);
            if ((ReceiveMode & 4) != 0)
            {
                SetPollingMode((byte) ReceiveModes._97_RFID_SingleAndMulti, true);
                if (AdvReceiveMode == (int) ReceiveModes._97_RFID_SingleAndMulti)
                    SetPollingMode((byte) ReceiveModes._148_Multi_Continuous, true);
            }
            if ((ReceiveMode & 128) != 0)
                SetPollingMode((byte) ReceiveModes._109_Spelling, true);
            // Bit 8 also enables mode 109, the same as bit 128, and is the only setting that turns
            // multi-answer mode on. Every other call through this branch clears it.
            if ((ReceiveMode & 8) != 0)
            {
                SetPollingMode((byte) ReceiveModes._109_Spelling, true);
                _InMultiAnswerMode = true;
            }
            else
            {
                _InMultiAnswerMode = false;
            }
        }

        // These bits are applied in both branches, so they add to an advanced mode as well.
        if ((ReceiveMode & 256) != 0)
            SetPollingMode((byte) ReceiveModes._116_NXT_Testing, true);
        if ((ReceiveMode & 32) != 0)
            SetPollingMode((byte) ReceiveModes._112_RFID_Presenter_Mode, true);
        if ((ReceiveMode & 2) != 0)
            SetPollingMode((byte) ReceiveModes._101_NXT_GoogleServerPolling, true);
        // Bit 16 enables two modes, 113 and then 128.
        if ((ReceiveMode & 16) != 0)
            SetPollingMode((byte) ReceiveModes._113_Ranking, true);
        if ((ReceiveMode & 16) != 0)
            SetPollingMode((byte) ReceiveModes._128_Spelling_MultipleVoteQuestions, true);

        // The overall result is the result of returning to data mode; failures of the individual
        // SetPollingMode calls are not reported.
        return EnterDataMode();
    }

    public override unsafe bool ReadResponse(byte* CommandResponse)
    {
        // The caller's buffer must hold at least 65 bytes, since exactly 65 are written with no
        // length check.
        for (int idx = 0; idx < 65; idx++)
            *(CommandResponse + idx) = this.CommandResponse[idx];
        return FirmwareResponse;
    }

    // Wait for a set number of milliseconds for ACK.

    public override void WaitForAck(Int32 Timeout)
    {
        DateTime CurDt;
        DateTime EndDt;
        Thread thrd;

        // Computes a deadline Timeout ms from now and polls the pending-ack flag every millisecond
        // until it clears or the deadline passes. A Timeout of zero or less returns at once.
        CurDt = DateTime.Now;
        EndDt = CurDt.AddMilliseconds(Timeout);
        CurDt = DateTime.Now;
        if (EndDt > CurDt)
        {
            while (_WaitingForAck == true)
            {
                thrd = Thread.CurrentThread;
                Thread.Sleep(1);
                CurDt = DateTime.Now;
                if (! (EndDt > CurDt))
                    break;
            }
        }
    }

    public override void AddMessage(byte[] Data)
    {
        // The frame is only queued here, not sent.
        oMessages.Enqueue(Data);
    }

    public override bool AddOTAUpdateImage(int Index, byte[] Data)
    {
        FileData.Add(Data);
        FileImageIndex.Add(Index);
        LineIndex.Add(0);
        return true;
    }

    #endregion

    public override int ImageIndex
    {
        get
        {
            return this.FileIndex;
        }
    }

    /// <summary>
    /// Returns the stored line position for the image at Index, or 0 when Index is past the end of
    /// LineIndex.
    /// </summary>
    public override int this[int Index]
    {
        get
        {
            int idx;
            if (this.LineIndex.Count > Index)
            {
                idx = this.LineIndex[Index];
                return idx;
            }
            else
            {
                return 0;
            }
        }
    }

    #region "Private Methods"

    private unsafe void BuildLegacyPollingMessage(byte* Buffer, int Length)
    {
        string NXTCode;
        string NXTSN;
        string NXTSW;
        string ID;
        string Response;
        HIDResponseEventArgs e;
        int Offset;
        int IRBufferLen;
        int i;
        Encoding NetASCII;

        // The receive buffer is allocated lazily the first time a legacy frame arrives after the
        // count has been set to -1.
        if (IRBufferCount == -1)
        {
            IRBuffer = new byte[512];
            IRBufferCount = 0;
        }

        NetASCII = System.Text.Encoding.ASCII;

        // Each report carries Length - 2 payload bytes. If they would overflow the 512-byte
        // buffer, everything gathered so far is discarded along with this report.
        if (IRBufferCount + Length - 2 > IRBuffer.Length)
        {
            IRBufferCount = 0;
            return;
        }

        // A payload byte of 33 aborts the frame being assembled and resets the count, so the next
        // report starts a new frame.
        for (Offset = 0; Offset < Length - 2; Offset++)
        {
            IRBuffer[IRBufferCount + Offset] = Buffer[Offset];
            if (IRBuffer[IRBufferCount + Offset] == 33)
            {
                IRBufferCount = 0;
                return;
            }
        }

        IRBufferCount = IRBufferCount + Length - 2;
        IRBufferLen = IRBufferCount - 1;
        // A trailing byte 32 is dropped from the count. For example, 8 bytes ending in 32 leave a
        // count of 7.
        if (IRBuffer[IRBufferLen] == 32)
            IRBufferCount = IRBufferLen;
        // A frame whose first byte is not 36 is a plain reply: six ID bytes and one response byte,
        // raised at once.
        if (IRBuffer[0] != 36)
        {
            ID = NetASCII.GetString(IRBuffer, 0, 6);
            Response = NetASCII.GetString(IRBuffer, 6, 1);
            e = new HIDResponseEventArgs(serialNumber, ID, Response);
            ReceiverResponse(e);
            IRBufferCount = 0;
            return;
        }

        // Otherwise the frame is a test record, and at least 13 bytes are needed before the
        // decimal length field at offsets 10..12 can be read.
        if (IRBufferCount < 13)
            return;
        i = Convert.ToInt32(NetASCII.GetString(IRBuffer, 10, 3));
        // Waits until enough bytes have arrived for the declared length. For example, a field of
        // "025" gives (24 / 10) * 11 + 24 = 46 bytes, and "001" gives 24. Convert.ToInt32 throws
        // if the three bytes are not a number.
        if (IRBufferCount >= ((i - 1) / 10) * 11 + 24)
        {
            NXTSW = NetASCII.GetString(IRBuffer, 7, 3);
            NXTCode = NetASCII.GetString(IRBuffer, 1, 6);
            NXTSN = NetASCII.GetString(IRBuffer, 13, IRBufferCount - 13);
            e = new HIDResponseEventArgs(serialNumber, NXTCode, NXTSW, NXTSN, 0);
            SingleDigitTestData(e);
            IRBufferCount = 0;
        }
    }

    /// <summary>
    /// Decodes a single-answer report: the ID at Buffer[3..8] and one response byte at Buffer[9],
    /// raised through ReceiverResponse.
    /// </summary>
    private unsafe void BuildStdPollingMessage(byte* Buffer)
    {
        string Response;
        string ID;
        int i;
        byte[] by;
        HIDResponseEventArgs e;
        Encoding NetASCII = System.Text.Encoding.ASCII;

        byte* Data;
        Data = Buffer + 3;
        by = new byte[6];
        for (i = 0; i<6; i++)
            by[i] = Data[i];
        ID = NetASCII.GetString(by, 0, 6);
        by[0] = Buffer[9];
        Response = NetASCII.GetString(by, 0, 1);
        e = new HIDResponseEventArgs(serialNumber, ID, Response);
        ReceiverResponse(e);
    }

    /// <summary>
    /// Reads the ID from Buffer[3..8] and 16 payload bytes from Buffer[11..26]. The first 15 bytes,
    /// mapped through caNXTMap, are raised as ID data.
    /// </summary>
    private unsafe void BuildEnhStdPollingMessage(int ReportID, byte* Buffer)
    {
        int i;
        byte[] by;
        byte[] by2;
        string Response;
        string ID;
        int j;
        byte* Data;
        HIDResponseEventArgs e;

        by = new byte[15];
        by2 = new byte[16];
        j = 0;

        Data = Buffer + 3;
        for (j = 0; j < 6; j++)
            by[j] = Data[j];
        ID = System.Text.Encoding.ASCII.GetString(by, 0, 6);

        i = 0;
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            by2[i] = Data[i];
        j = 0;
        for (j = 0; j<15; j++)
            by[j] = by2[j];
        Response = MakeString(by2, 0, 15, caNXTMap);
        e = new HIDResponseEventArgs(serialNumber, ID, Response);
        IDDataData(e);
        // For the enhanced standard polling report only, the 16th payload byte is also raised as a
        // one-character answer, so one report yields two events.
        if (ReportID == (int) ReceiveModes._132_Enhanced_Std_Polling)
        {
            by[0] = by2[15];
            Response = System.Text.Encoding.ASCII.GetString(by, 0, 1);
            e = new HIDResponseEventArgs(serialNumber, ID, Response);
            ReceiverResponse(e);
        }

        return;
    }

    /// <summary>
    /// Maps 32 bytes from Buffer[3] through caXRMap and stores the result in UserArea; no event is
    /// raised.
    /// </summary>
    private unsafe void BuildUserAreaMessage(byte* Buffer)
    {
        int i;
        byte[] by;

        by = new byte[32];

        byte* Data;
        Data = Buffer + 3;
        for (i = 0; i<32; i++)
            by[i] = Data[i];
        UserArea = MakeString(by, 0, 32, caXRMap);
    }

    /// <summary>
    /// Builds the version string from Buffer[3] and Buffer[4] with byte 46 placed between them,
    /// giving three characters.
    /// </summary>
    private unsafe void BuildVersionMessage(byte* Buffer)
    {
        byte[] by;

        by = new byte[3];
        by[0] = Buffer[3];
        by[1] = 46;
        by[2] = Buffer[4];
        Version = System.Text.Encoding.ASCII.GetString(by, 0, 3);
    }

    private unsafe void BuildHIDVersionMessage(byte* Buffer)
    {
    }

    /// <summary>
    /// Decodes a test report: the ID from Buffer[3..8], 16 payload bytes from Buffer[11..26], the
    /// status byte at Buffer[9], and a number parsed from payload bytes 2..7.
    /// </summary>
    private unsafe void BuildNXTTestMessage(byte* Buffer)
    {
        int i;
        int j;
        int N;
        byte[] uid;
        byte[] sn;
        string ID;

        uid = new byte[16];
        j = 0;

        byte* Data;
        Data = Buffer + 3;
        for (j = 0; j<6; j++)
            uid[j] = Data[j];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        i = 0;
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            uid[i] = Data[i];

        // Reads payload bytes 2..7 as decimal digits by subtracting 48 from each. For example,
        // bytes forming "001234" give N = 1234.
        N = 0;
        for (j = 0; j<6; j++)
            N = (N * 10) + uid[j + 2] - 48;

        // Any result outside 0..999999, which non-digit bytes can produce, is reported as 0.
        if (N < 0)
            N = 0;
        else if (N > 999999)
            N = 0;

        NXTTestResponseEventArgs e = new NXTTestResponseEventArgs(serialNumber, ID, uid, Buffer[9], N);
        NXTTestMessage(e); 
    }

    private unsafe void BuildNXTTestBlock(byte* Buffer)
    {
        int i;
        string ID;
        byte[] uid;

        uid = new byte[16];

        byte* Data;

        Data = Buffer + 3;
        for (i = 0; i<6; i++)
            uid[i] = Data[i];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);
        
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            uid[i] = Data[i];

        // The block event receives the first payload byte (Buffer[11]) as its status value.
        NXTTestResponseEventArgs e = new NXTTestResponseEventArgs(serialNumber, ID, uid, uid[0]);
        NXTTestBlock(e);
    }

    private unsafe void BuildNXTTestSend(byte* Buffer)
    {
        Int32 iCount;
        byte g;
        Int32 i;
        Int32 j;
        PacketData oData = null;
        byte[] uid = null;
        Int32 PacketsReceived;
        byte[] sSend = null;
        string Code;
        NXTTestResponseEventArgs e;
        int ihigh;
        int ilow;

        // The frame number is Buffer[9] and Buffer[10] taken as a big-endian 16-bit value. 0 is
        // the header, 0xFFFF is the trailer, and anything else is a data frame.
        ihigh = Buffer[9];
        ilow = Buffer[10];
        iCount = (ihigh << 8) | ilow;
        uid = new byte[16];

        for (i = 0; i<6; i++)
            uid[i] = Buffer[3 + i];

        Code = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        if (oLargePackets.ContainsKey(Code) == false)
        {
            // A trailer for a code with no open transfer but a recorded completion is a repeat. It
            // is acknowledged as successful again, and nothing is rebuilt.
            if (iCount == 0xffff)
            {
                if (oLastLargeSend.ContainsKey(Code) == true)
                {
                    sSend = new byte[36];
                    for (i = 0; i < 36; i++)
                        sSend[i] = 0;
                    sSend[0] = 2;
                    sSend[1] = 84;
                    for (i = 0; i<6; i++)
                        sSend[2 + i] = (byte)Code[i];
                    sSend[8] = (byte)ReceiveModes._118_NXT_Block_Send;
                    sSend[9] = 1;
                    for (i = 0; i<25; i++)
                        sSend[10 + i] = 32;
                    sSend[35] = 3;
                    this.oMessages.Enqueue(sSend);
                    return;
                }
            }
            else if (oLastLargeSend.ContainsKey(Code) == true)
                oLastLargeSend.Remove(Code);
            // A trailer with no open transfer and no recorded completion also reaches this point.
            // Its new entry keeps PacketCount -1, so it is answered with a failure acknowledgement
            // below.
            oData = new PacketData();
            oData.Buffer = new byte[2048];
            oData.Length = 0;
            oData.FinalLength = 0;
            oData.PacketCount = -1;
            oLargePackets.Add(Code, oData);
        }
        else
            oLargePackets.TryGetValue(Code, out oData);

        int Temp;

        // The header resets the transfer. Buffer[11..14] hold the total length as four hex digits,
        // and Buffer[15..20] hold a code.
        if (iCount == 0)
        {
            oData.Length = 0;

            for (i = 0; i<12; i++)
                uid[i] = Buffer[11 + i];
            
            oData.PacketCount = 0;

            // Converts each hex digit character to its value; characters outside 0-9 and A-F count
            // as 0.
            for (i = 0; i<4; i++)
            {
                g = uid[i];
                if ((g > 47) && (g < 59))
                    uid[i] = (byte)(g - 48);
                else if ((g > 64) && (g < 71))
                    uid[i] = (byte)(g - 55);
                else
                    uid[i] = 0;
            }

            // Combines the four digits most significant first. For example, "01A0" gives ((0 * 16
            // + 1) * 16 + 10) * 16 + 0 = 416.
            oData.FinalLength = (((((uid[0] * 16) + uid[1]) * 16) + uid[2]) * 16) + uid[3];
            oData.Code = System.Text.Encoding.ASCII.GetString(uid, 4, 6);

            // Sized FinalLength + 16, so the last partly used 16-byte frame still fits.
            oData.Buffer = new byte[oData.FinalLength + 16];
        }
        else if (iCount == 0xffff)
        {
            Temp = 0;
            // Fewer bytes received than announced marks the transfer as failed before the checksum
            // is taken.
            if (oData.Length < oData.FinalLength)
                oData.PacketCount = -1;
            for (i = 0; i<12; i++)
                uid[i] = Buffer[11 + i];
            PacketsReceived = oData.PacketCount;
            if (PacketsReceived == -1)
                Temp = 0;
            else
            {
                // The checksum is the sum of the first FinalLength bytes modulo 256, compared with
                // the trailer byte at Buffer[14].
                for (i = 0; i<oData.FinalLength; i++)
                    Temp = oData.Buffer[i] + Temp;
                Temp = Temp % 256;
            }
            // Success requires a matching checksum, no sequence failure, and _FailCRC being false.
            if ((Temp == uid[3]) && (PacketsReceived != -1) && (_FailCRC == false))
            {
                e = new NXTTestResponseEventArgs(serialNumber, Code, oData.Buffer, (byte) 0x1, oData.FinalLength);
                NXTTestSend(e);

                sSend = new byte[36];
                for (i = 0; i<36; i++)
                    sSend[i] = 0;
                sSend[0] = 2;
                sSend[1] = 84;
                for (i = 0; i<6; i++)
                    sSend[2 + i] = (byte)Code[i];
                sSend[8] = (byte)ReceiveModes._118_NXT_Block_Send;
                sSend[9] = 1;
                for (i = 0; i<25; i++)
                    sSend[10 + i] = 32;
                sSend[35] = 3;
                oMessages.Enqueue(sSend);
                // The completion is recorded so that a repeated trailer can be acknowledged from
                // the branch above.
                oLastLargeSend.Add(Code, DateTime.Now);
            }
            else
            {
                sSend = new byte[36];
                for (i = 0; i<36; i++)
                    sSend[i] = 0;
                sSend[0] = 2;
                sSend[1] = 84;
                for (i = 0; i<6; i++)
                    sSend[2 + i] = (byte)Code[i];
                sSend[8] = (byte)ReceiveModes._118_NXT_Block_Send;
                sSend[9] = 0;
                for (i = 0; i<25; i++)
                    sSend[10 + i] = 32;
                // A failure acknowledgement has status 0 at byte 9. Byte 10 carries the computed
                // sum when it is above 6, and 255 otherwise.
                if (Temp > 6)
                    sSend[10] = (byte) Temp;
                else
                    sSend[10] = 255;
                // Bytes 11 and 12 report PacketCount as high byte plus 128, then low byte. For
                // example, a count of 3 gives 128 and 3.
                sSend[11] = (byte) ((oData.PacketCount / 256) + 128);
                sSend[12] = (byte) (oData.PacketCount % 256);
                sSend[35] = 3;

                oMessages.Enqueue(sSend);
            }
            // The transfer is closed after either outcome, so a new header is needed before a
            // retry.
            oLargePackets.Remove(Code);
        }
        else if (oData.Length <= oData.FinalLength)
        {
            PacketsReceived = oData.PacketCount;
            if (PacketsReceived > -1)
            {
                // A data frame is stored only if it is the next in sequence and fits, at offset
                // (iCount - 1) * 16. A later number marks the transfer as failed, and an earlier
                // or repeated number is ignored. For example, with FinalLength 40 the buffer is 56
                // bytes, and frames 1..3 fill offsets 0, 16 and 32.
                if (PacketsReceived == (iCount - 1) && (iCount * 16) <= oData.Buffer.Length)
                {
                    oData.PacketCount = iCount;
                    for (i = 0; i<16; i++)
                        uid[i] = Buffer[11 + i];
                    Temp = iCount * 16 - 16;
                    for (j = 0; j<16; j++)
                        oData.Buffer[Temp + j] = uid[j];
                    oData.Length = oData.Length + 16;
                }
                else if (PacketsReceived < iCount)
                    oData.PacketCount = -1;
            }
        }
    }

    private unsafe void BuildNXTTestResponse(byte* Buffer)
    {
        Int32 iCount;
        Int32 i;
        Int32 j;
        PacketData oData = null;
        byte[] uid;
        string Code;
        int ilow;
        int ihigh;

        ihigh = Buffer[9];
        ilow = Buffer[10];
        // Here the frame number is Buffer[9] * 100 + Buffer[10], so a trailer with both bytes 255
        // gives 255 * 100 + 255 = 25755.
        iCount = ihigh * 100 + ilow;

        uid = new byte[16];

        for (i = 0; i<6; i++)
            uid[i] = Buffer[3 + i];
        Code = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        // A frame is a complete single response unless Buffer[9] is zero or Buffer[10] is 0xFF. In
        // that case it is raised straight away with Buffer[9] and Buffer[10], and oLargePackets is
        // not touched.
        if ((ihigh != 0) && ((int) (Buffer[10]) != 0XFF))
        {
            for (i = 0; i<16; i++)
                uid[i] = Buffer[11 + i];
            NXTTestResponseEventArgs e = new NXTTestResponseEventArgs(serialNumber, Code, uid, Buffer[9], (int) Buffer[10]);
            NXTTestResponse(e); 
            return;
        }
        if (oLargePackets.ContainsKey(Code) == false)
        {
            oData = new PacketData();
            oData.Buffer = new byte[2048];
            oData.Length = 0;
            oData.FinalLength = 0;
            oData.Location = 0;
            oData.PacketCount = -1;
            oLargePackets.Add(Code, oData);
        }
        else
            oLargePackets.TryGetValue(Code, out oData);
        // The header carries the length as four decimal ASCII digits at Buffer[11..14] and a
        // location byte at Buffer[15]. Convert.ToInt32 throws on non-digits, and a negative value
        // marks the transfer as failed.
        if (iCount == 0)
        {
            oData.Length = 0;
            for (i = 6; i<16; i++)
                uid[i] = Buffer[3 + i];
            oData.PacketCount = 0;
            string osize = System.Text.Encoding.ASCII.GetString(uid, 8, 4);
            oData.FinalLength = System.Convert.ToInt32(osize);
            if (oData.FinalLength < 0)
            {
                oData.FinalLength = 0;
                oData.PacketCount = -1;
            }
            oData.Location = uid[12];
            oData.Buffer = new byte[oData.FinalLength + 16];
        }
        else if (iCount == 25755)
        {
            // This trailer checks only that every byte arrived in sequence; no checksum is
            // compared.
            if (oData.Length < oData.FinalLength)
                oData.PacketCount = -1;
            if (oData.PacketCount != -1)
            {
                for (i = 0; i<16; i++)
                    uid[i] = Buffer[i];
                string Temp = System.Text.Encoding.ASCII.GetString(oData.Buffer, 0, oData.FinalLength); 
                // Raised with status 0xF6 and the header's location byte. The entry is removed
                // only here, so after a failure it stays until the next header resets it.
                NXTTestResponseEventArgs e = new NXTTestResponseEventArgs(serialNumber, Code, oData.Buffer, (byte) 0xF6, oData.Location);
                NXTTestResponse(e); 
                oLargePackets.Remove(Code);
            }
        }
        else if (oData.Length <= oData.FinalLength)
        {
            int PacketCount = oData.PacketCount;
            if (PacketCount > -1)
            {
                // Data frames follow the same rule as in BuildNXTTestSend: only the next number
                // that fits is stored at (iCount - 1) * 16, and a later number marks the transfer
                // as failed.
                if (PacketCount == (iCount - 1) && (iCount * 16) <= oData.Buffer.Length)
                {
                    oData.PacketCount = iCount;
                    for (i = 0; i<16; i++)
                        uid[i] = Buffer[11 + i];
                    int iOffset = iCount * 16 - 16;
                    for (j = 0; j<16; j++)
                        oData.Buffer[iOffset + j] = uid[j];
                    oData.Length = oData.Length + 16;
                }
                else if (PacketCount < iCount)
                    oData.PacketCount = -1;
            }
        }
    }

    private unsafe void BuildChannelMessage(byte* Buffer)
    {
        byte[] by;

        by = new byte[3];
        by[0] = Buffer[3];
        by[1] = Buffer[4];
        by[2] = Buffer[5];
        Channel = System.Text.Encoding.ASCII.GetString(by, 0, 3);
    }

    private unsafe void BuildAlphaDataMsg(byte* Buffer)
    {
        int i;
        int j;
        byte[] uid;
        string ID;
        string AD;

        uid = new byte[16];
        j = 0;

        byte* Data;
        Data = Buffer + 3;
        for (j = 0; j<6; j++)
            uid[j] = Data[j];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        i = 0;
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            uid[i] = Data[i];
        AD = MakeString(uid, 0, 16, caXRMap);
        HIDResponseEventArgs e = new HIDResponseEventArgs(serialNumber, ID, AD);
        AlphaDataData(e);
    }

    private unsafe void BuildAlphaDataNXTMsg(byte* Buffer)
    {
        int i;
        int j;
        byte[] uid;
        string ID;
        string AD;

        uid = new byte[16];
        j = 0;

        byte* Data;
        Data = Buffer + 3;
        for (j = 0; j<6; j++)
            uid[j] = Data[j];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        i = 0;
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            uid[i] = Data[i];
        AD = MakeString(uid, 0, 16, caNXTMap);
        HIDResponseEventArgs e = new HIDResponseEventArgs(serialNumber, ID, AD);
        AlphaDataData(e);
    }

    private unsafe void BuildPresenterMsg(byte* Buffer)
    {
        int i;
        byte[] uid;
        string ID;
        string AD;

        uid = new byte[16];

        byte* Data;
        Data = Buffer + 3;
        for (i = 0; i<6; i++)
            uid[i] = Data[i];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        byte answer = Buffer[26];
        if (answer < 32)
            uid[0] = (byte)(answer + 48);
        else
            uid[0] = answer;
        AD = System.Text.Encoding.ASCII.GetString(uid, 0, 1);

        HIDResponseEventArgs e = new HIDResponseEventArgs(serialNumber, ID, AD);
        PresentationData(e);
    }

    private unsafe void BuildMultiDigitMsg(byte* Buffer)
    {
        int i;
        int j;
        byte[] uid;
        string ID;
        string AD;

        uid = new byte[16];
        j = 0;

        byte* Data;
        Data = Buffer + 3;
        for (j = 0; j<6; j++)
            uid[j] = Data[j];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        i = 0;
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            uid[i] = Data[i];
        AD = System.Text.Encoding.ASCII.GetString(uid, 0, 16);
        HIDResponseEventArgs e = new HIDResponseEventArgs(serialNumber, ID, AD);
        MultiDigitData(e);
    }

    private unsafe void BuildQuestionDataMsg(byte* Buffer)
    {
        int i;
        int j;
        byte[] uid;
        string ID;
        string QD;

        uid = new byte[16];
        j = 0;

        byte* Data;
        Data = Buffer + 3;
        for (j = 0; j<6; j++)
            uid[j] = Data[j];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);

        i = 0;
        Data = Buffer + 11;
        for (i = 0; i<16; i++)
            uid[i] = Data[i];
        QD = MakeString(uid, 0, 16, caXRMap);
        HIDResponseEventArgs e = new HIDResponseEventArgs(serialNumber, ID, QD);
        QuestionDataData(e);
    }

    private unsafe void BuildUserDataMsg2(byte* Buffer, int ReportID, int Length)
    {
        Int32 i;
        PacketData oData = null;
        Int32 CRC;
        Int32 j;
        Int32 Start;
        string ID;
        byte[] uid;
        string Answer;
        byte[] by;
        int iCount;
        int PacketsReceived;
        int ihigh;
        int ilow;
        HIDResponseEventArgs e;

        ihigh = Buffer[9];
        ilow = Buffer[10];
        // Frame numbering is Buffer[9] * 100 + Buffer[10]; 0 is the header and 25755 (255 and 255)
        // is the trailer.
        iCount = (ihigh * 100) + ilow;

        uid = new byte[16];
        for (i = 0; i<6; i++)
            uid[i] = Buffer[3 + i];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);
        if (oLargePackets.ContainsKey(ID) == false)
        {
            oData = new PacketData();
            oData.Buffer = new byte[2048];
            oData.Length = 0;
            oData.FinalLength = 0;
            oLargePackets.Add(ID, oData);
        }
        else
            oLargePackets.TryGetValue(ID, out oData);
        // The header reads the length as four decimal digits at Buffer[11..14] and sizes the
        // buffer to FinalLength + 16.
        if (iCount == 0)
        {
            oData.Length = 0;
            for (i = 6; i<16; i++)
                uid[i] = Buffer[3 + i];
            oData.PacketCount = 0;
            string osize = System.Text.Encoding.ASCII.GetString(uid, 8, 4);
            oData.FinalLength = System.Convert.ToInt32(osize);
            if (oData.FinalLength < 0)
            {
                oData.FinalLength = 0;
                oData.PacketCount = -1;
            }
            oData.Buffer = new byte[oData.FinalLength + 16];
        }
        else if (iCount == 25755)
        {
            // Fewer bytes than announced marks the transfer as failed, and the checksum is then
            // left at 0.
            CRC = 0;
            if (oData.Length < oData.FinalLength)
                oData.PacketCount = -1;
            PacketsReceived = oData.PacketCount;
            if (PacketsReceived != -1)
            {
                // The sum covers Length bytes, which include the padding of the last 16-byte
                // frame. For example, FinalLength 20 arrives as two frames, so 32 bytes are
                // summed, and the result is masked to the low byte.
                for (i = 0; i < oData.Length; i++)
                    CRC = oData.Buffer[i] + CRC;
                CRC = CRC & 0xff;
            }
            if ((CRC == Buffer[14]) && (PacketsReceived != -1) && (_FailCRC == false))
            {
                j = 0;
                Start = 0;
                string FirstName = "";
                string LastName = "";
                // Splits the payload on byte 9. The first field becomes FirstName, the second
                // LastName, and later fields are skipped. The text after the last separator is the
                // answer.
                for (i = 0; i<oData.FinalLength; i++)
                {
                    by = oData.Buffer;
                    if (by[i] == 9)
                    {
                        if (j == 0)
                            FirstName = MakeString(by, Start, i - Start, caXRMap);
                        else if (j == 1)
                            LastName = MakeString(by, Start, i - Start, caXRMap);
                        else if (j == 2)
                            MakeString(by, Start, i - Start, caXRMap);
                        Start = i + 1;
                        j = j + 1;
                    }
                }
                // The loop leaves i equal to FinalLength, so the answer runs from after the last
                // separator to the end. For example, "Ann", "Lee", "X" and "B" joined by byte 9
                // give FirstName Ann, LastName Lee and answer B.
                Answer = MakeString(oData.Buffer, Start, i - Start, caXRMap);
                e = new HIDResponseEventArgs(serialNumber, ID, FirstName + "\t" + LastName + "\t" + Answer); 
                UserDataData(e);
            }
            // The entry is dropped whether or not the checksum matched, so nothing is raised on
            // failure.
            oLargePackets.Remove(ID);
        }
        else if (oData.Length < oData.FinalLength)
        {
            // Frames are appended at the current Length in arrival order and are copied even when
            // out of sequence; the sequence check only marks the result as failed. The Length <
            // FinalLength guard keeps every write within the FinalLength + 16 buffer.
            for (i = 0; i<16; i++)
                oData.Buffer[oData.Length + i] = Buffer[11 + i];
            int PacketCount = oData.PacketCount;
            if (PacketCount > -1)
            {
                int high = Buffer[9];
                int low = Buffer[10];
                int PacketNumber = (high * 100) + low;
                // A frame that skips ahead fails the transfer. If no header was seen, FinalLength
                // is 0, so the final else branch fails it instead.
                if (PacketCount == (PacketNumber - 1))
                    oData.PacketCount = PacketNumber;
                else if (PacketCount < iCount)
                    oData.PacketCount = -1;
            }
            oData.Length = oData.Length + 16;
        }
        else
            oData.PacketCount = -1;
        return;
    }

    private unsafe void BuildSingleDataMsg(byte* Buffer, int ReportID, int Length)
    {
        int i;
        PacketData oData = null;
        int CRC;
        string ID;
        byte[] uid;
        int iCount;
        int PacketsReceived;
        int PacketNumber;
        int high;
        int low;
        HIDResponseEventArgs e;

        high = Buffer[9];
        low = Buffer[10];
        iCount = (high * 100) + low;

        uid = new byte[24];
        for (i = 0; i<6; i++)
            uid[i] = Buffer[3 + i];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);
        if (oLargePackets.ContainsKey(ID) == false)
        {
            oData = new PacketData();
            oData.Buffer = new byte[2048];
            oData.Length = 0;
            oData.FinalLength = 0;
            oLargePackets.Add(ID, oData);
        }
        else
            oLargePackets.TryGetValue(ID, out oData);

        if (iCount == 0)
        {
            oData.Length = 0;
            // The header copies Buffer[9..22]. The length digits are at Buffer[11..14], and an
            // eight-character code is at Buffer[15..22].
            for (i = 6; i<20; i++)
                uid[i] = Buffer[3 + i];
            oData.PacketCount = 0;
            string osize = System.Text.Encoding.ASCII.GetString(uid, 8, 4);
            oData.FinalLength = System.Convert.ToInt32(osize);
            if (oData.FinalLength < 0)
            {
                oData.FinalLength = 0;
                oData.PacketCount = -1;
            }
            oData.Code = System.Text.Encoding.ASCII.GetString(uid, 12, 8);
            oData.Buffer = new byte[oData.FinalLength + 16];
        }
        else if (iCount == 25755)
        {
            CRC = 0;
            // Unlike the other trailers, this one does not compare Length with FinalLength. A
            // transfer cut short is caught only by the checksum.
            PacketsReceived = oData.PacketCount;
            if (PacketsReceived != -1)
            {
                for (i = 0; i<oData.Length; i++)
                    CRC = oData.Buffer[i] + CRC;
                CRC = CRC & 0xff;
            }
            // On success, the first FinalLength bytes are raised as plain ASCII together with the
            // header's code. On failure nothing is raised, and in both cases the entry is removed.
            if ((CRC == Buffer[14]) && (PacketsReceived != -1) && (_FailCRC == false))
            {
                string Answer = System.Text.Encoding.ASCII.GetString(oData.Buffer, 0, oData.FinalLength);
                string Code = oData.Code;
                e = new HIDResponseEventArgs(serialNumber, ID, Answer, Code, 0);
                SingleDigitTestData(e);
            }
            oLargePackets.Remove(ID);
        }
        else if (oData.Length < oData.FinalLength)
        {
            // Appends in arrival order like BuildUserDataMsg2, but any frame that is not exactly
            // the next number, earlier or later, fails the transfer.
            for (i = 0; i<16; i++)
                oData.Buffer[oData.Length + i] = Buffer[11 + i];
            int PacketCount = oData.PacketCount;
            if (PacketCount > -1)
            {
                PacketNumber = (high * 100) + low;
                if (PacketCount == (PacketNumber - 1))
                    oData.PacketCount = PacketNumber;
                else
                    oData.PacketCount = -1;
            }
            oData.Length = oData.Length + 16;
        }
        else
            oData.PacketCount = -1;
        return;
    }

    private unsafe void BuildLargePacketMsg(int ReportId, byte* Buffer, int Start, int Length)
    {
        int i;
        int j;
        string ID;
        PacketData oData = null;
        byte[] uid;
        HIDResponseEventArgs e;

        // Same numbering as the other readers: 0 is the header, 255 and 255 give the 25755
        // trailer, and other values are data frame numbers.
        int iCount = (Buffer[9] * 100) + Buffer[10];

        uid = new byte[24];

        for (i = 0; i<6; i++)
            uid[i] = Buffer[3 + i];
        ID = System.Text.Encoding.ASCII.GetString(uid, 0, 6);
        if (oLargePackets.ContainsKey(ID) == false)
        {
            oData = new PacketData();
            oData.Buffer = new byte[2048];
            oData.Length = 0;
            oData.FinalLength = 0;
            oLargePackets.Add(ID, oData);
        }
        else
            oLargePackets.TryGetValue(ID, out oData);

        // The header has the same layout as in BuildSingleDataMsg: four decimal length digits at
        // Buffer[11..14] and an eight-character code at Buffer[15..22].
        if (iCount == 0)
        {
            oData.Length = 0;
            for (i = 6; i<20; i++)
                uid[i] = Buffer[3 + i];
            oData.PacketCount = 0;
            string osize = System.Text.Encoding.ASCII.GetString(uid, 8, 4);
            oData.FinalLength = System.Convert.ToInt32(osize);
            if (oData.FinalLength < 0)
            {
                oData.FinalLength = 0;
                oData.PacketCount = -1;
            }
            oData.Code = System.Text.Encoding.ASCII.GetString(uid, 12, 8);
            oData.Buffer = new byte[oData.FinalLength + 16];
        }
        else if (iCount == 25755)
        {
            int CRC = 0;
            // A short transfer is marked as failed, and its checksum then stays 0.
            if (oData.Length < oData.FinalLength)
                oData.PacketCount = -1;
            if (oData.PacketCount != -1)
            {
                for (i = 0; i<oData.FinalLength; i++)
                    CRC = oData.Buffer[i] + CRC;
                CRC = CRC & 0xff;
            }
            for (i = 0; i<24; i++)
                uid[i] = Buffer[i];
            string Answer = MakeString(oData.Buffer, 0, oData.FinalLength, caNXTMap);
            int ck;
            // Unlike the other trailers, this one always raises an event, passing 0 for a good
            // transfer and 1 for a bad checksum, a sequence failure or _FailCRC.
            if ((CRC == Buffer[14]) && (oData.PacketCount != -1) && (_FailCRC == false))
                ck = 0;
            else
                ck = 1;
            e = new HIDResponseEventArgs(serialNumber, ID, Answer, oData.Code, ck);
            // The report ID chooses the event: 109 for multi-digit test data, 128 for question
            // data, and 134 for alpha data. Any other ID raises nothing, but the entry is still
            // removed.
            switch (ReportId)
            {
                case ((int) ReceiveModes._109_Spelling):
                    MultiDigitTestData(e);
                    break;
                case ((int) ReceiveModes._128_Spelling_MultipleVoteQuestions):
                    QuestionDataData(e);
                    break;
                case ((int) ReceiveModes._134_NXT_WWW_Mode):
                    AlphaDataData(e);
                    break;
            }
            oLargePackets.Remove(ID);
        }
        else if (oData.Length <= oData.FinalLength)
        {
            int PacketCount = oData.PacketCount;
            if (PacketCount > -1)
            {
                // Data frames are stored by number at (iCount - 1) * 16, only when they are the
                // next in sequence and fit. The outer else fails the transfer once Length has
                // passed FinalLength.
                if (PacketCount == (iCount - 1) && (iCount * 16) <= oData.Buffer.Length)
                {
                    oData.PacketCount = iCount;
                    for (i = 0; i<16; i++)
                        uid[i] = Buffer[11 + i];
                    int iOffset = iCount * 16 - 16;
                    for (j = 0; j<16; j++)
                        oData.Buffer[iOffset + j] = uid[j];
                    oData.Length = oData.Length + 16;
                }
                else if (PacketCount < iCount)
                    oData.PacketCount = -1;
            }
        }
        else
            oData.PacketCount = -1;
        return;
    }

    /// <summary>
    /// Copies Length bytes of the report starting at Buffer[2], skipping the first two bytes; the
    /// caller must ensure that Length + 2 bytes are readable.
    /// </summary>
    private unsafe byte[] GetNetBytes(byte* Buffer, int Length)
    {
        int i;
        byte[] by;

        by = new byte[Length];

        byte* Data = Buffer + 2;
        for (i = 0; i<Length; i++)
            by[i] = Data[i];
        return by;
    }

    /// <summary>
    /// Performs the same copy from Buffer[2] as GetNetBytes.
    /// </summary>
    private unsafe byte[] CopyReportBytes(byte* Buffer, int Length)
    {
        int i;
        byte[] by;

        by = new byte[Length];

        byte* Data = Buffer + 2;
        for (i = 0; i<Length; i++)
            by[i] = Data[i];
        return by;
    }

    private string MakeString(byte[] Data, Int32 iStart, Int32 iCount, char[] Map)
    {
        Int32 i;
        char[] cData;

        cData = new char[iCount];
        
        // With an empty map, each byte becomes the char with the same code; otherwise each byte is
        // used as an index into Map. For example, byte 65 becomes char 65 when the map is empty.
        if (Map.Length == 0)
        {
            for(i = 0; i < iCount; i++)
                cData[i] = (char) Data[i + iStart];
        }
        else
        {
            for (i = 0; i < iCount; i++)
                cData[i] = Map[Data[i + iStart]];
        }

        return new string(cData);
    }

    #endregion

    #region " IDisposable Support "

    /// <summary>
    /// Only the disposing path closes the device; a call with false releases nothing.
    /// </summary>
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing == true)
        {
            CloseDevice();
        }
    }

    public void Dispose()
    {
        // Closes the device through the disposing path, then skips finalization because the work
        // is already done.
        Dispose(true);
        GC.SuppressFinalize(this);
    }

    #endregion
}
