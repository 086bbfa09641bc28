/*
 * Exposes the GarbageData event and a raiser that passes a byte buffer to any attached handlers,
 * naming this device as sender in place of the sender it is given.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {
        public event GarbageDataHandler GarbageData;
        public virtual void OnGarbageData(object sender, byte[] Data)
        {
            if (GarbageData != null)
            {
                // Invokes the delegates.
                GarbageData(this, Data);
            }
        }
    }
}
