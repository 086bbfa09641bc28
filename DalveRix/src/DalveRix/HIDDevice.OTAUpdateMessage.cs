/*
 * Exposes the OTAUpdateMessage event. OnOTAUpdateRequest forwards its arguments to any attached
 * handlers, naming this device as sender and ignoring the sender it is given.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {
        public event OTAUpdateRequestHandler OTAUpdateMessage;
        public virtual void OnOTAUpdateRequest(object sender, OTAUpdateRequestArgs e)
        {
            if (OTAUpdateMessage != null)
            {
                // Invokes the delegates.
                OTAUpdateMessage(this, e);
            }
        }
    }
}
