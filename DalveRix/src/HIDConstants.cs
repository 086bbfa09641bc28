/// <summary>
/// Offsets and report codes of the receiver's 65-byte HID reports. Byte 0 is the report ID, byte 1
/// the length, byte 2 the report code; a keypad report carries the keypad ID at 3-8, the key or
/// packet counter at 9-10 and 16 data bytes at 11-26. A multi-packet report code is its mode plus
/// Data (or plus Test for test data).
/// </summary>
public static class HIDConstants
{
    public const int Start = 0;
    public const int serialNumberStart = 3;
    public const int MultiDigit = 101;
    public const int Question = 113;
    public const int Alpha = 119;
    public const int Data = 15;
    public const int Test = 8;

    // Commands (output report byte 1, arguments from byte 2); the receiver answers each under the same report code.
    public const byte Frame = 2;
    public const byte CommandMode = (byte)'C';
    public const byte DataMode = (byte)'D';
    public const byte EndPolling = (byte)'E';
    public const byte PollingMode = (byte)'P';
    public const byte ValidKeys = (byte)'A';
    public const byte GetVersion = (byte)'V';
    public const byte GetHIDVersion = (byte)'H';
    public const byte GetChannel = (byte)'R';
    public const byte SetChannel = (byte)'F';
    public const byte GetUserArea = (byte)'U';
    public const byte GetSerialNumber = (byte)'S';
    public const byte Passkey = (byte)'K';
    public const byte StartOTA = (byte)'O';
    public const byte EndOTA = (byte)'Q';
    // Keypad reports that no polling mode names.
    public const byte IDData = 144;
    public const byte NXTTestBlock = 135;
    public const byte NXTTestResponse = 136;
    public const byte NXTTestMessage = 240;
    public const byte OTARequest = 150;
}

/// <summary>
/// Polling-mode commands of the first receivers (sent through SetPollingMode).
/// </summary>
public enum ReceiveModeEnum
{
    Single = 97,
    MultiDigit = 101,
    Basic = 107,
    SmartCommand = 109,
    Presenter = 112,
    Question = 113,
    SmartText = 116,
    UserData = 128,
    ZeroBased = 145,
    AllowDuplicates = 146,
    SingleDigitEnhanced = 148
}

/// <summary>
/// Bits of ReceiveMode that select the polling-mode commands of the first receivers.
/// </summary>
public enum ReceiveModesEnum
{
    Basic = 1,
    MultiDigit = 2,
    SingleDigit = 4,
    MultiAnswer = 8,
    Question = 16,
    Presenter = 32,
    SmartCommand = 128,
    Text = 256
}

/// <summary>
/// Polling modes and report codes of the 2012 receivers; each value is the number in its name.
/// </summary>
public enum ReceiveModes
{
    _97_RFID_SingleAndMulti = 97,
    _101_NXT_GoogleServerPolling = 101,
    _109_Spelling = 109,
    _112_RFID_Presenter_Mode = 112,
    _113_Ranking = 113,
    _116_NXT_Testing = 116,
    _118_NXT_Block_Send = 118,
    _128_Spelling_MultipleVoteQuestions = 128,
    _132_Enhanced_Std_Polling = 132,
    _134_NXT_WWW_Mode = 134,
    _148_Multi_Continuous = 148
}
