/*
 * Raises ReceivedData with a raw byte buffer when handlers are attached, replacing the sender
 * argument with this device.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {
        public event ReceivedDataHandler ReceivedData;
        public virtual void OnReceivedData(object sender, byte[] Data)
        {
            if (ReceivedData != null)
            {
                // Invokes the delegates.
                ReceivedData(this, Data);
            }
        }
    }
}
