/// <summary>
/// Declares event-handler delegate types. Most follow the sender-plus-arguments shape and carry
/// HIDResponseEventArgs; others carry a raw byte array, NXTTestResponseEventArgs,
/// OTAUpdateRequestArgs or two strings. The DalveRix namespace redeclares several of the global
/// ones with a lower-case first letter and identical signatures, and being distinct types they
/// cannot be assigned to one another directly.
/// </summary>
public delegate void OTAUpdateRequestHandler(object sender, OTAUpdateRequestArgs e);

public delegate void ResponseEventHandler(object sender, HIDResponseEventArgs e);
/// <summary>
/// Sent, received and garbage data share one byte-array signature but are separate types, so a
/// handler must be created for each.
/// </summary>
public delegate void SentDataHandler(object sender, byte[] Data);
public delegate void ReceivedDataHandler(object sender, byte[] Data);

public delegate void GarbageDataHandler(object sender, byte[] Data);

public delegate void PresentationEventHandler(object sender, HIDResponseEventArgs e);
public delegate void QuestionEventHandler(object sender, HIDResponseEventArgs e);
public delegate void UserDataEventHandler(object sender, HIDResponseEventArgs e);
public delegate void AlphaDataEventHandler(object sender, HIDResponseEventArgs e);
public delegate void IDDataEventHandler(object sender, HIDResponseEventArgs e);
public delegate void MultiDigitEventHandler(object sender, HIDResponseEventArgs e);

public delegate void MultiDigitTestDataEventHandler(object sender, HIDResponseEventArgs e);
public delegate void SingleDigitTestDataEventHandler(object sender, HIDResponseEventArgs e);

public delegate void NXTTestResponseHandler(object sender, NXTTestResponseEventArgs e);
public delegate void NXTTestSendHandler(object sender, NXTTestResponseEventArgs e);
public delegate void NXTTestMessageHandler(object sender, NXTTestResponseEventArgs e);
public delegate void NXTTestBlockHandler(object sender, NXTTestResponseEventArgs e);
/// <summary>
/// Unlike the rest, this takes no sender, only the two strings.
/// </summary>
public delegate void HIDEventHandler(string ErrorCode, string SerialNumber);

namespace DalveRix
{
    /// <summary>
    /// C# names are case-sensitive, so these lower-case names inside DalveRix do not collide with
    /// the global ones.
    /// </summary>
    public delegate void userDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void questionEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void alphaDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void idDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void multiDigitEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void presentationEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void singleDigitTestDataEventHandler(object sender, HIDResponseEventArgs e);
    public delegate void multiDigitTestDataEventHandler(object sender, HIDResponseEventArgs e);
    /// <summary>
    /// Same signature as the global ResponseEventHandler under another name.
    /// </summary>
    public delegate void StdResponseEventHandler(object sender, HIDResponseEventArgs e);
    /// <summary>
    /// Same signature as the global HIDEventHandler, again without a sender.
    /// </summary>
    public delegate void HIDHeartBeatEventHandler(string ErrorCode, string SerialNumber);
    public delegate void otaUpdateRequestHandler(object sender, OTAUpdateRequestArgs e);
}
