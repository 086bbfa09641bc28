/*
 * Runs the 2012 receiver's side of the USB link. The constructor starts a reader thread and a
 * writer thread on one open handle. Commands go out through SendCommand, which sets _WaitingForAck
 * and waits; the reader thread's Dispatch clears the flag when a report under a command code comes
 * back. Dispatch sends every other report to a Build* decoder chosen by the code at byte 2. Keypad
 * frames queued in oMessages leave through the writer, and CloseDevice aborts both threads and
 * sets the handles to -1.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Threading;
using DalveRix;
using HIDStandIn;

/// <summary>
/// The device half of the 2012 receiver: opening, the commands, and the reader and writer threads
/// that move 65-byte reports between the receiver and the Build* decoders.
/// </summary>
public partial class HIDReceiver2012
{
    /// <summary>
    /// Takes an open device handle; the reader and writer threads start at once.
    /// </summary>
    public unsafe HIDReceiver2012(IntPtr Handle, string SerialNumber, int ProductId)
    {
        // These collections are created before the threads start, because the writer locks
        // oMessages at once and the reader copies into CommandResponse.
        oLargePackets = new SortedList<string, PacketData>();
        oLastLargeSend = new SortedList<string, DateTime>();
        oMessages = new Queue<byte[]>();
        IRBuffer = new byte[512];
        CommandResponse = new byte[65];
        LineIndex = new List<int>();
        FileImageIndex = new List<int>();
        FileData = new List<byte[]>();
        caXRMap = new char[0];
        caNXTMap = caXRMap;
        productId = ProductId;
        serialNumber = SerialNumber;
        // Reads and writes share the same handle, so closing it ends both directions.
        LocalHIDReadHandle = (void*)Handle;
        LocalHIDWriteHandle = (void*)Handle;
        // The reader runs from construction on, so the answers to Connect's commands can already
        // be dispatched.
        MainThread = new Thread(MessageReader);
        MainThread.IsBackground = true;
        MainThread.Start();
        WriteThread = new Thread(MessageWriter);
        WriteThread.IsBackground = true;
        WriteThread.Start();
    }

    /// <summary>
    /// Reads the receiver's facts. A receiver that does not answer the version query is a legacy
    /// (IR) receiver, which takes no commands and has no RF channel.
    /// </summary>
    public override bool Connect()
    {
        EnterCommandMode();
        Legacy = !SendCommand(HIDConstants.GetVersion);
        Type = Legacy ? "IR" : "RF";
        if (!Legacy)
        {
            // The serial number is not queried here; it was read from the handle when the receiver
            // was opened.
            SendCommand(HIDConstants.GetHIDVersion);
            SendCommand(HIDConstants.GetChannel);
            SendCommand(HIDConstants.GetUserArea);
        }
        _Connected = true;
        IsConnected = true;
        return true;
    }

    public override bool EndPolling()
    {
        bIsPolling = false;
        // A legacy receiver takes no commands, so ending its polling succeeds without sending
        // anything.
        return Legacy || SendCommand(HIDConstants.EndPolling);
    }

    public override bool EnterCommandMode()
    {
        return SendCommand(HIDConstants.CommandMode);
    }

    public override bool EnterDataMode()
    {
        // bIsPolling follows the answer, so a DataMode command that gets no answer leaves it
        // false.
        bIsPolling = SendCommand(HIDConstants.DataMode);
        return bIsPolling;
    }

    public override bool SetPollingMode(byte Mode, bool Enabled)
    {
        // SetPollingMode(107, true) sends 'P' at byte 1, 107 at byte 2 and 1 at byte 3.
        return SendCommand(HIDConstants.PollingMode, Mode, (byte)(Enabled ? 1 : 0));
    }

    /// <summary>
    /// Starts polling, then gives the receiver the valid keys so that keypads can refuse others.
    /// </summary>
    public override bool StartCorrectPolling(char[] Answers)
    {
        // When starting fails, or the receiver is legacy, no key list is sent and bIsPolling is
        // returned as it stands.
        if (!StartPolling() || Legacy)
            return bIsPolling;
        EnterCommandMode();
        // Answers "ABCD" gives {4, 'A', 'B', 'C', 'D'}. The cap of 60 keys plus the count byte
        // fits the 63 argument bytes.
        byte[] keys = new byte[Math.Min(Answers.Length, 60) + 1];
        keys[0] = (byte)(keys.Length - 1);
        for (int i = 1; i < keys.Length; i++)
            keys[i] = (byte)Answers[i - 1];
        SendCommand(HIDConstants.ValidKeys, keys);
        return EnterDataMode();
    }

    public override bool SetRFChannel(string Channel)
    {
        // "05" goes out as the ASCII bytes '0' and '5' at report bytes 2 and 3.
        return SendCommand(HIDConstants.SetChannel, Encoding.ASCII.GetBytes(Channel));
    }

    public override bool StartOTAUpdates(bool UseDefault, int Channel)
    {
        FileIndex = 0;
        // (byte)Channel keeps only the low 8 bits, so 300 goes out as 44.
        OTAUpdating = SendCommand(HIDConstants.StartOTA, (byte)(UseDefault ? 1 : 0), (byte)Channel);
        return OTAUpdating;
    }

    public override bool EndOTAUpdates()
    {
        // Cleared before the command is sent, so it is false even when the receiver does not
        // answer.
        OTAUpdating = false;
        return SendCommand(HIDConstants.EndOTA);
    }

    private bool SendEncryptionPasskey()
    {
        if (EncryptionKey == null)
            return false;
        // PasskeySent records only whether the receiver answered.
        PasskeySent = SendCommand(HIDConstants.Passkey, EncryptionKey);
        return PasskeySent;
    }

    /// <summary>
    /// Writes a command report and waits for the receiver to answer it; false when no answer came.
    /// </summary>
    private unsafe bool SendCommand(byte Code, params byte[] Args)
    {
        byte[] report = new byte[65];
        report[1] = Code;
        // Arguments past 63 bytes are dropped, and byte 0, the report ID, stays 0.
        Array.Copy(Args, 0, report, 2, Math.Min(Args.Length, 63));
        // Set before writing, so an answer that arrives before the wait begins is not lost.
        _WaitingForAck = true;
        if (HidBus.Write((IntPtr)LocalHIDWriteHandle, report))
            WaitForAck(500);
        // If Write fails, there is no wait and the flag is still set, so the result is false.
        bool answered = !_WaitingForAck;
        _WaitingForAck = false;
        return answered;
    }

    /// <summary>
    /// Reads reports until the handle is gone and hands each to its decoder. A report that a
    /// decoder cannot read goes out as garbage data.
    /// </summary>
    public override unsafe void MessageReader()
    {
        byte[] buffer = new byte[65];
        while (true)
        {
            // A 100 ms timeout gives 0 when no report came, and the loop goes on. A negative
            // result means the handle is no longer open, which ends the thread.
            int read = HidBus.Read((IntPtr)LocalHIDReadHandle, buffer, 100);
            if (read < 0)
            {
                HIDHeartBeat("Disconnected", serialNumber);
                return;
            }
            if (read == 0)
                continue;
            // The buffer is reused by the next read, so each report is copied before it goes on.
            byte[] report = (byte[])buffer.Clone();
            ReceivedData(report);
            try
            {
                // Pinning keeps the pointer handed to the decoders valid while they run.
                fixed (byte* p = report)
                    Dispatch(p, report);
            }
            catch (Exception ex) when (!(ex is ThreadAbortException))
            {
                // An exception from any decoder makes the report garbage and the loop continues.
                // ThreadAbortException is not caught here, so CloseDevice's abort ends the loop.
                GarbageData(report);
            }
        }
    }

    private unsafe void Dispatch(byte* p, byte[] report)
    {
        int code = p[2];
        if (Legacy)
        {
            // Legacy reports bypass the code switch; the decoder gets a pointer to byte 2 and the
            // length from byte 1.
            BuildLegacyPollingMessage(p + 2, p[1]);
            return;
        }
        switch (code)
        {
            case HIDConstants.CommandMode:
            case HIDConstants.DataMode:
            case HIDConstants.EndPolling:
            case HIDConstants.PollingMode:
            case HIDConstants.ValidKeys:
            case HIDConstants.GetVersion:
            case HIDConstants.GetHIDVersion:
            case HIDConstants.GetChannel:
            case HIDConstants.SetChannel:
            case HIDConstants.GetUserArea:
            case HIDConstants.Passkey:
            // StartOTA and EndOTA answers are listed so that SendCommand's wait ends for them too.
            case HIDConstants.StartOTA:
            case HIDConstants.EndOTA:
                if (code == HIDConstants.GetVersion) BuildVersionMessage(p);
                if (code == HIDConstants.GetHIDVersion) BuildHIDVersionMessage(p);
                if (code == HIDConstants.GetChannel || code == HIDConstants.SetChannel) BuildChannelMessage(p);
                if (code == HIDConstants.GetUserArea) BuildUserAreaMessage(p);
                Array.Copy(report, CommandResponse, 65);
                CommandSuccessful = true;
                // The flag is cleared last, after CommandResponse is filled and CommandSuccessful
                // is set.
                _WaitingForAck = false;
                break;
            case 107: BuildStdPollingMessage(p); break;
            case (int)ReceiveModes._132_Enhanced_Std_Polling:
            case HIDConstants.IDData: BuildEnhStdPollingMessage(code, p); break;
            case (int)ReceiveModes._97_RFID_SingleAndMulti: BuildAlphaDataMsg(p); break;
            case (int)ReceiveModes._101_NXT_GoogleServerPolling: BuildUserDataMsg2(p, code, p[1]); break;
            case (int)ReceiveModes._109_Spelling:
                // Code 109 is read as multi-digit data only while _InMultiAnswerMode is set;
                // otherwise it is a multi-packet text.
                if (_InMultiAnswerMode) BuildMultiDigitMsg(p);
                else BuildLargePacketMsg(code, p, 0, p[1]);
                break;
            case (int)ReceiveModes._128_Spelling_MultipleVoteQuestions:
            case (int)ReceiveModes._134_NXT_WWW_Mode: BuildLargePacketMsg(code, p, 0, p[1]); break;
            case (int)ReceiveModes._112_RFID_Presenter_Mode: BuildPresenterMsg(p); break;
            case (int)ReceiveModes._113_Ranking: BuildQuestionDataMsg(p); break;
            case (int)ReceiveModes._116_NXT_Testing: BuildSingleDataMsg(p, code, p[1]); break;
            case (int)ReceiveModes._118_NXT_Block_Send: BuildNXTTestSend(p); break;
            case HIDConstants.NXTTestBlock: BuildNXTTestBlock(p); break;
            case HIDConstants.NXTTestResponse: BuildNXTTestResponse(p); break;
            case HIDConstants.NXTTestMessage: BuildNXTTestMessage(p); break;
            case HIDConstants.OTARequest:
                // ASCII fields come from bytes 3-8, 9-10, 11-14 and 15-18, followed by raw bytes
                // 19 and 20.
                OTAUpdateRequest(new OTAUpdateRequestArgs(serialNumber, Encoding.ASCII.GetString(report, 3, 6),
                    Encoding.ASCII.GetString(report, 9, 2), Encoding.ASCII.GetString(report, 11, 4),
                    Encoding.ASCII.GetString(report, 15, 4), report[19], report[20]));
                break;
            default:
                // In an advanced mode the keypads answer under that mode's code.
                if (code == AdvReceiveMode) BuildAlphaDataNXTMsg(p);
                else GarbageData(report);
                break;
        }
    }

    /// <summary>
    /// Sends the queued keypad frames (36 bytes each) until the handle is closed.
    /// </summary>
    public override unsafe void MessageWriter()
    {
        // The loop ends once CloseDevice sets the handle to -1; with nothing queued, it sleeps 10
        // ms.
        while (LocalHIDWriteHandle != (void*)-1)
        {
            byte[] frame = null;
            // The lock is needed because frames are queued from other threads.
            lock (oMessages)
                if (oMessages.Count > 0)
                    frame = oMessages.Dequeue();
            if (frame == null)
            {
                Thread.Sleep(10);
                continue;
            }
            byte[] report = new byte[65];
            // The frame starts at byte 1 and the rest of the report stays zero, so a 36-byte frame
            // fills bytes 1-36.
            Array.Copy(frame, 0, report, 1, Math.Min(frame.Length, 64));
            // SentData fires only on a successful write; a failed write drops the frame without a
            // retry.
            if (HidBus.Write((IntPtr)LocalHIDWriteHandle, report))
                SentData(frame);
        }
    }

    private unsafe void CloseDevice()
    {
        // Both threads are stopped before the handle is closed.
        MainThread.Abort();
        WriteThread.Abort();
        Module1.CloseHandle(LocalHIDWriteHandle);
        // Both handles are set to -1 because they are the same handle, and the writer loop tests
        // for -1.
        LocalHIDWriteHandle = (void*)-1;
        LocalHIDReadHandle = (void*)-1;
    }
}
