/*
 * Declares the typed response events and the methods that raise them. Each raiser first checks for
 * attached handlers, so raising with none attached does nothing instead of throwing. Every raiser
 * except HIDHeartBeat passes this device as sender in place of the sender it receives.
 * PresentationData has two raisers, so the same event can be fired from either an args-only call
 * or a (sender, args) handler shape.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {
        public event StdResponseEventHandler Response;
        /// <summary>
        /// Unlike every other raiser here, this one isn't virtual, so a subclass can't change how
        /// Response is raised.
        /// </summary>
        public void DeviceResponseHandler(object sender, HIDResponseEventArgs e)
        {
            if (Response != null)
            {
                // Invokes the delegates.
                Response(this, e);
            }
        }

        public event userDataEventHandler UserData;
        public virtual void OnDeviceUserData(object sender, HIDResponseEventArgs e)
        {
            if (UserData != null)
            {
                // Invokes the delegates.
                UserData(this, e);
            }
        }

        public event presentationEventHandler PresentationData;
        /// <summary>
        /// Takes no sender and raises the same PresentationData event as
        /// PresentationResponseHandler below, so handlers can't tell which path fired it.
        /// </summary>
        public virtual void OnPresentation(HIDResponseEventArgs e)
        {
            if (PresentationData != null)
            {
                // Invokes the delegates.
                PresentationData(this, e);
            }
        }

        public virtual void PresentationResponseHandler(object sender, HIDResponseEventArgs e)
        {
            if (PresentationData != null)
            {
                // Invokes the delegates.
                PresentationData(this, e);
            }
        }

        public event questionEventHandler QuestionData;
        public virtual void OnQuestion(object sender, HIDResponseEventArgs e)
        {
            if (QuestionData != null)
            {
                // Invokes the delegates.
                QuestionData(this, e);
            }
        }

        public event multiDigitEventHandler MultiDigitData;
        public virtual void MultiDigitResponseHandler(object sender, HIDResponseEventArgs e)
        {
            if (MultiDigitData != null)
            {
                // Invokes the delegates.
                MultiDigitData(this, e);
            }
        }

        public event alphaDataEventHandler AlphaData;
        public virtual void AlphaDataResponseHandler(object sender, HIDResponseEventArgs e)
        {
            if (AlphaData != null)
            {
                // Invokes the delegates.
                AlphaData(this, e);
            }
        }

        public event idDataEventHandler IDData;
        public virtual void IDDataHandler(object sender, HIDResponseEventArgs e)
        {
            if (IDData != null)
            {
                // Invokes the delegates.
                IDData(this, e);
            }
        }

        public event singleDigitTestDataEventHandler SingleDigitTestData;
        public virtual void OnSingleDigitTestData(object sender, HIDResponseEventArgs e)
        {
            if (SingleDigitTestData != null)
            {
                // Invokes the delegates.
                SingleDigitTestData(this, e);
            }
        }

        public event multiDigitTestDataEventHandler MultiDigitTestData;
        public virtual void OnMultiDigitTestData(object sender, HIDResponseEventArgs e)
        {
            if (MultiDigitTestData != null)
            {
                // Invokes the delegates.
                MultiDigitTestData(this, e);
            }
        }

        public event HIDHeartBeatEventHandler HeartBeat;
        /// <summary>
        /// HeartBeat handlers get the error text and serial number directly, with no sender and no
        /// event-args object.
        /// </summary>
        public virtual void HIDHeartBeat(string HIDError, string SerialNumber)
        {
            if (HeartBeat != null)
            {
                // Invokes the delegates.
                HeartBeat(HIDError, SerialNumber);
            }
        }
    }
}
