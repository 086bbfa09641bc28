/*
 * Three event-argument classes carry a device's serial number and ID together with a payload: a
 * text response, raw bytes with a sub-command, or version and battery details. IHIDReceiver is a
 * base class whose connection, polling, mode and update operations are all virtual and do nothing
 * beyond returning false. It also declares eighteen events, each paired with a public virtual
 * method that invokes it only when it has subscribers. Its properties read and write protected
 * fields directly, so a subclass and outside callers share the same state without validation.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
using Microsoft.Win32.SafeHandles;

/// <summary>
/// Event data for text responses; the shorter constructors fill the values they do not take with
/// defaults.
/// </summary>
public class HIDResponseEventArgs : EventArgs
{
    public HIDResponseEventArgs(string serialNumber, string deviceId, string response, string controlCode, int status)
    {
        SerialNumber = serialNumber;
        Response = response;
        DeviceId = deviceId;
        // The constructor parameter is named controlCode, but its value is stored in
        // ControlNumber.
        ControlNumber = controlCode;
        Status = status;
    }

    /// <summary>
    /// Same as the full constructor, except Status is fixed at 0.
    /// </summary>
    public HIDResponseEventArgs(string serialNumber, string deviceId, string response, string controlCode)
    {
        SerialNumber = serialNumber;
        Response = response;
        DeviceId = deviceId;
        ControlNumber = controlCode;
        Status = 0;
    }

    /// <summary>
    /// Without a control code, ControlNumber is the empty string rather than null, and Status is 0.
    /// </summary>
    public HIDResponseEventArgs(string serialNumber, string deviceId, string response)
    {
        SerialNumber = serialNumber;
        Response = response;
        DeviceId = deviceId;
        ControlNumber = "";
        Status = 0;
    }

    public string DeviceId { get; set; }
    public string SerialNumber { get; set; }
    public string Response { get; set; }
    public string ControlNumber { get; set; }
    public int Status { get; set; }
}

/// <summary>
/// Event data for byte payloads; SubCommand and Status fall back to 0 when a shorter constructor is
/// used.
/// </summary>
public class NXTTestResponseEventArgs : EventArgs
{
    public NXTTestResponseEventArgs(string serialNumber, string deviceId, byte[] data, byte subCommand, int status)
    {
        SerialNumber = serialNumber;
        // The caller's array reference is stored as is, so later changes to that array show
        // through Data.
        Data = data;
        DeviceId = deviceId;
        SubCommand = subCommand;
        Status = status;
        // No constructor takes a question index, so QuestionIndex is always 0 until a caller sets
        // it through the property.
        QuestionIndex = 0;
    }

    public NXTTestResponseEventArgs(string serialNumber, string deviceId, byte[] data, byte subCommand)
    {
        SerialNumber = serialNumber;
        Data = data;
        DeviceId = deviceId;
        SubCommand = subCommand;
        Status = 0;
        QuestionIndex = 0;
    }

    public NXTTestResponseEventArgs(string serialNumber, string deviceId, byte[] data)
    {
        SerialNumber = serialNumber;
        Data = data;
        DeviceId = deviceId;
        SubCommand = 0;
        Status = 0;
        QuestionIndex = 0;
    }

    public string DeviceId { get; set; }
    public string SerialNumber { get; set; }
    public int QuestionIndex { get; set; }
    public byte[] Data { get; set; }
    public byte SubCommand { get; set; }
    public int Status { get; set; }
}

/// <summary>
/// Has a single constructor, so all seven values must be supplied together.
/// </summary>
public class OTAUpdateRequestArgs : EventArgs
{
    public OTAUpdateRequestArgs(string serialNumber, string deviceId, string language, string appversion, string bslversion, int revision, int battery)
    {
        SerialNumber = serialNumber;
        DeviceId = deviceId;
        Language = language;
        AppVersion = appversion;
        BSLVersion  = bslversion;
        Revision = revision;
        Battery = battery;
    }

    public string DeviceId { get; set; }
    public string SerialNumber { get; set; }
    public string Language { get; set; }
    public string AppVersion { get; set; }
    public string BSLVersion { get; set; }
        public int Revision { get; set; }
    public int Battery { get; set; }
}

/// <summary>
/// Every operation here is a stub that returns false or does nothing, so a receiver that does not
/// override a method reports failure or silently ignores the call.
/// </summary>
public class IHIDReceiver
{

    public delegate void ResponseEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void UserDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void PresentationEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void QuestionEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void MultiDigitEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void AlphaDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void IDDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void SingleDigitTestDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void MultiDigitTestDataEventHandler(object sender, HIDResponseEventArgs e);
    /// <summary>
    /// Unlike the other delegates, this one gets no sender: it receives only an error string and a
    /// serial number.
    /// </summary>
    public delegate void HIDEventHandler(string HIDError, string SerialNumber);
    public delegate void OTAUpdateRequestHandler(object sender, OTAUpdateRequestArgs e);
    public delegate void NXTTestMessageHandler(object sender, NXTTestResponseEventArgs e);
    public delegate void NXTTestBlockHandler(object sender, NXTTestResponseEventArgs e);
    public delegate void NXTTestResponseHandler(object sender, NXTTestResponseEventArgs e);
    public delegate void NXTTestSendHandler(object sender, NXTTestResponseEventArgs e);
    /// <summary>
    /// These three handlers receive a bare byte array with no device identity attached.
    /// </summary>
    public delegate void SentDataHandler(object sender, byte[] Data);
    public delegate void ReceivedDataHandler(object sender, byte[] Data);
    public delegate void GarbageDataHandler(object sender, byte[] Data);

    /// <summary>
    /// These are virtual field-like events, and the raising methods below test this class's own
    /// backing fields. A subclass that overrides an event with its own field-like event stores
    /// subscribers in a separate field, so the base raising method for that event sees null and
    /// does not call them.
    /// </summary>
    public virtual event ResponseEventHandler OnReceiverResponse;
    public virtual event UserDataEventHandler OnUserData;
    public virtual event PresentationEventHandler OnPresentation;
    public virtual event QuestionEventHandler OnQuestion;
    public virtual event MultiDigitEventHandler OnMultiDigitData;
    public virtual event AlphaDataEventHandler OnAlphaData;
    public virtual event IDDataEventHandler OnIDData;
    public virtual event SingleDigitTestDataEventHandler OnSingleDigitTestData;
    public virtual event MultiDigitTestDataEventHandler OnMultiDigitTestData;
    public virtual event HIDEventHandler OnHeartBeat;
    public virtual event OTAUpdateRequestHandler OnOTAUpdateRequest;
    public virtual event NXTTestMessageHandler OnNXTTestMessage;
    public virtual event NXTTestBlockHandler OnNXTTestBlock;
    public virtual event NXTTestResponseHandler OnNXTTestResponse;
    public virtual event NXTTestSendHandler OnNXTTestSend;
    public virtual event SentDataHandler OnSentData;
    public virtual event ReceivedDataHandler OnReceivedData;
    public virtual event GarbageDataHandler OnGarbageData;
    /// <summary>
    /// Raw unmanaged pointers; any code touching them, including the matching properties, must be
    /// compiled with unsafe code enabled.
    /// </summary>
    protected unsafe void* _LocalHIDWriteHandle;
    protected unsafe void* _LocalHIDReadHandle;
    protected string _Channel;
    protected string _UserArea;
    protected string _serialNumber;
    protected string _HIDVersion;
    protected string _Version;
    protected string _Type;
    protected int _ReceiveMode;
    protected int _AdvReceiveMode;
    protected bool _AllowDuplicates;
    protected bool _ZeroBased;
    protected bool _Locked;
    protected bool _Legacy;
    /// <summary>
    /// Character maps that are stored and exposed only through the XRMap and NXTMap properties;
    /// nothing here fills them.
    /// </summary>
    protected char[] caXRMap;
    protected char[] caNXTMap;
    /// <summary>
    /// Kept as unsigned but exposed as int through SerialBuffer, which casts in both directions.
    /// </summary>
    protected uint _SerialBuffer;
    protected byte[] _FinalEncryptedMessageBuffer;
    protected byte[] _EncryptionKey;
    protected byte[] _LicenseData;
    protected bool _WaitingForAck;
    protected bool _FailCRC;


    /// <summary>
    /// MarshalAs U1 makes the bool cross interop boundaries as one byte; in ordinary managed calls
    /// it has no effect, and here the base simply returns false.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool Connect()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool Disconnect()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool Unlock()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool StartCorrectPolling(char[] Answers)
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool StartPolling()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool SetPollingMode(byte Mode, [MarshalAs(UnmanagedType.U1)] bool Enabled)
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool SetRFChannel(string Channel)
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool EnterDataMode()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool EnterCommandMode()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool EndPolling()
    {
        return false;
    }

    /// <summary>
    /// The base version never dereferences CommandResponse, so any pointer, including null, is
    /// accepted and the call returns false.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public virtual unsafe bool ReadResponse(byte* CommandResponse)
    {
        return false;
    }

    /// <summary>
    /// Like ReadResponse, the base version ignores the pointer and both counts and always returns
    /// false.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public virtual unsafe bool WriteFirmware(byte* e, int s, int t)
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool StartOTAUpdates([MarshalAs(UnmanagedType.U1)] bool UseDefault, int Channel)
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool EndOTAUpdates()
    {
        return false;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public virtual bool AddOTAUpdateImage(int Index, byte[] Data)
    {
        return false;
    }

    /// <summary>
    /// The reader, writer, ack wait and message queue entry points are empty here, so calling them
    /// on the base class has no effect.
    /// </summary>
    public virtual void MessageReader()
    {
    }

    public virtual void MessageWriter()
    {
    }

    public virtual void WaitForAck(int Timeout)
    {
    }

    public virtual void AddMessage(byte[] Data)
    {
    }

    /// <summary>
    /// Each raising method checks for subscribers first, because invoking an event with none throws
    /// a NullReferenceException, and it passes this object as the sender.
    /// </summary>
    public virtual void ReceiverResponse(HIDResponseEventArgs e)
    {
        if(OnReceiverResponse != null)
        {
            OnReceiverResponse(this, e);
        }
    }
    public virtual void UserDataData(HIDResponseEventArgs e)
    {
        if(OnUserData != null)
        {
            OnUserData(this, e);
        }
    }
    public virtual void PresentationData(HIDResponseEventArgs e)
    {
        if(OnPresentation != null)
        {
            OnPresentation(this, e);
        }
    }
    public virtual void QuestionDataData(HIDResponseEventArgs e)
    {
        if(OnQuestion != null)
        {
            OnQuestion(this, e);
        }
    }
    public virtual void MultiDigitData(HIDResponseEventArgs e)
    {
        if(OnMultiDigitData != null)
        {
            OnMultiDigitData(this, e);
        }
    }
    public virtual void AlphaDataData(HIDResponseEventArgs e)
    {
        if(OnAlphaData != null)
        {
            OnAlphaData(this, e);
        }
    }
    public virtual void IDDataData(HIDResponseEventArgs e)
    {
        if(OnIDData != null)
        {
            OnIDData(this, e);
        }
    }
    public virtual void SingleDigitTestData(HIDResponseEventArgs e)
    {
        if(OnSingleDigitTestData != null)
        {
            OnSingleDigitTestData(this, e);
        }
    }
    public virtual void MultiDigitTestData(HIDResponseEventArgs e)
    {
        if(OnMultiDigitTestData != null)
        {
            OnMultiDigitTestData(this, e);
        }
    }
    /// <summary>
    /// Passes the two strings straight through, since this event's delegate has no sender
    /// parameter.
    /// </summary>
    public virtual void HIDHeartBeat(string HIDError, string SerialNumber)
    {
        if(OnHeartBeat != null)
        {
            OnHeartBeat(HIDError, SerialNumber);
        }
    }
    public virtual void OTAUpdateRequest(OTAUpdateRequestArgs e)
    {
        if(OnOTAUpdateRequest != null)
        {
            OnOTAUpdateRequest(this, e);
        }
    }
    public virtual void NXTTestBlock(NXTTestResponseEventArgs e)
    {
        if(OnNXTTestBlock != null)
        {
            OnNXTTestBlock(this, e);
        }
    }
    public virtual void NXTTestMessage(NXTTestResponseEventArgs e)
    {
        if(OnNXTTestMessage != null)
        {
            OnNXTTestMessage(this, e);
        }
    }
    public virtual void NXTTestResponse(NXTTestResponseEventArgs e)
    {
        if(OnNXTTestResponse != null)
        {
            OnNXTTestResponse(this, e);
        }
    }
    public virtual void NXTTestSend(NXTTestResponseEventArgs e)
    {
        if(OnNXTTestSend != null)
        {
            OnNXTTestSend(this, e);
        }
    }
    /// <summary>
    /// The byte array is handed to subscribers as is, without a copy, so a handler that changes it
    /// changes the caller's buffer.
    /// </summary>
    public virtual void SentData(byte[] Data)
    {
        if(OnSentData != null)
        {
            OnSentData(this, Data);
        }
    }
    public virtual void ReceivedData(byte[] Data)
    {
        if(OnReceivedData != null)
        {
            OnReceivedData(this, Data);
        }
    }
    public virtual void GarbageData(byte[] Data)
    {
        if(OnGarbageData != null)
        {
            OnGarbageData(this, Data);
        }
    }

    /// <summary>
    /// These properties read and write the protected fields directly, with no checks on null or on
    /// the range of values.
    /// </summary>
    public virtual string serialNumber
    {
        get { return _serialNumber; }
        set { _serialNumber = value; }
    }
    public virtual string Version
    {
        get { return _Version; }
        set { _Version = value; }
    }
    public virtual string HIDVersion
    {
        get { return _HIDVersion; }
        set { _HIDVersion = value; }
    }
    public virtual string Channel
    {
        get { return _Channel; }
        set { _Channel = value; }
    }
    public virtual string UserArea
    {
        get { return _UserArea;}
        set { _UserArea = value; }
    }
    /// <summary>
    /// Returns and stores the array reference itself; EncryptionKey and FinalEncryptedMessageBuffer
    /// below behave the same way.
    /// </summary>
    public virtual byte[] LicenseData
    {
        get { return _LicenseData; }
        set { _LicenseData = value; }
    }
    public virtual string Type
    {
        get { return _Type; }
        set { _Type = value;}
    }
    public virtual int ReceiveMode
    {
        get { return _ReceiveMode; }
        set { _ReceiveMode = value; }
    }
    public virtual int AdvReceiveMode
    {
        get { return _AdvReceiveMode; }
        set { _AdvReceiveMode = value; }
    }
    /// <summary>
    /// The MarshalAs attributes on the accessors give the flag a one-byte interop layout, matching
    /// the bool operations above.
    /// </summary>
    public virtual bool AllowDuplicates
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return _AllowDuplicates; }
        [param: MarshalAs(UnmanagedType.U1)]
        set { _AllowDuplicates = value; }
    }
    public virtual bool ZeroBased
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return _ZeroBased; }
        [param: MarshalAs(UnmanagedType.U1)]
        set { _ZeroBased = value; }
    }
    public virtual bool Legacy
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return _Legacy; }
        [param: MarshalAs(UnmanagedType.U1)]
        set { _Legacy = value; }
    }
    public virtual bool Locked
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return _Locked; }
        [param: MarshalAs(UnmanagedType.U1)]
        set { _Locked = value; }
    }
    /// <summary>
    /// The pointer is stored and returned unchanged; this class never opens, checks or releases it.
    /// </summary>
    public virtual unsafe void* LocalHIDWriteHandle
    {
        get { return _LocalHIDWriteHandle; }
        set { _LocalHIDWriteHandle = value; }
    }
    public virtual unsafe void* LocalHIDReadHandle
    {
        get { return _LocalHIDReadHandle; }
        set { _LocalHIDReadHandle = value; }
    }
    /// <summary>
    /// Returns the stored array itself, so an element change made through it changes this object's
    /// map.
    /// </summary>
    public virtual char[] XRMap
    {
        get { return caXRMap; }
        set { caXRMap = value; }
    }
    public virtual char[] NXTMap
    {
        get { return caNXTMap; }
        set { caNXTMap = value; }
    }
    /// <summary>
    /// The casts reinterpret the 32 bits rather than checking the range: setting -1 stores
    /// 4294967295, and reading gives -1 again, while a stored value above 2147483647 reads back as
    /// negative.
    /// </summary>
    public virtual int SerialBuffer
    {
        get { return (int)_SerialBuffer; }
        set { _SerialBuffer = (uint)value; }
    }
    public virtual byte[] EncryptionKey
    {
        get { return _EncryptionKey; }
        set { _EncryptionKey = value; }
    }
    public virtual byte[] FinalEncryptedMessageBuffer
    {
        get { return _FinalEncryptedMessageBuffer; }
        set { _FinalEncryptedMessageBuffer = value; }
    }
    public virtual bool FailCRC
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return _FailCRC; }
        [param: MarshalAs(UnmanagedType.U1)]
        set { _FailCRC = value; }
    }
    public virtual bool WaitingForAck
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return _WaitingForAck; }
        [param: MarshalAs(UnmanagedType.U1)]
        set { _WaitingForAck = value; }
    }

    /// <summary>
    /// The base class always reports 0.
    /// </summary>
    public virtual int ImageIndex
    {
        get { return 0; }
    }

    /// <summary>
    /// IndexerName makes the indexer appear as ByteIndex to languages other than C#; C# callers
    /// still write receiver[i]. The base class always returns 0 for any index.
    /// </summary>
    [System.Runtime.CompilerServices.IndexerName("ByteIndex")]
    public virtual int this[int Index]
    {
        get { return 0; }
    }
}
