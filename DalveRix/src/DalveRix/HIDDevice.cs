/*
 * Declares the four NXT test events and their raisers, all of which carry
 * NXTTestResponseEventArgs. Each raiser does nothing when no handler is attached, so raising with
 * none attached can't throw. Otherwise it calls the handlers with this device as sender and
 * ignores the sender it was given. Handlers therefore see the same HIDDevice whichever of the four
 * events fires.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {
        #region NXT Test Results RS-485 Event Handlers
		public event NXTTestMessageHandler NXTTestMessage;
        public virtual void OnNXTTestMessage(object sender, NXTTestResponseEventArgs e)
        {
            if (NXTTestMessage != null)
            {
                // Invokes the delegates.
                NXTTestMessage(this, e);
            }
        }

        public event NXTTestBlockHandler NXTTestBlock;
        public virtual void OnNXTTestBlock(object sender, NXTTestResponseEventArgs e)
        {
            if (NXTTestBlock != null)
            {
                // Invokes the delegates.
                NXTTestBlock(this, e);
            }
        }
        
        public event NXTTestResponseHandler NXTTestResponse;
        public virtual void OnNXTTestResponse(object sender, NXTTestResponseEventArgs e)
        {
            if (NXTTestResponse != null)
            {
                // Invokes the delegates.
                NXTTestResponse(this, e);
            }
        }

		public event NXTTestSendHandler NXTTestSend;
        public virtual void OnNXTTestSend(object sender, NXTTestResponseEventArgs e)
        {
            if (NXTTestSend != null)
            {
                // Invokes the delegates.
                NXTTestSend(this, e);
            }
        }
		#endregion
    }
}
