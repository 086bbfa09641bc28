/*
 * Backs Initialize and the per-receiver commands. CheckHash compares a supplied key against the
 * static hash, and FindHIDReceiver does the serial-number search that most commands start with.
 */
namespace DalveRix
{
	public partial class HIDDevice
	{
        /// <summary>
        /// Compares byte by byte and stops at the first mismatch. Arrays of a different length fail
        /// at once, and a null value throws.
        /// </summary>
        static public bool CheckHash(byte[] value) 
        {
            bool success = true;

            if (value.Length != hash.Length)
            {
                return false;
            }

            for (int i = 0; i < value.Length; i++) 
            { 
                if(hash[i] != value[i])
                {
                    success = false;
                    break;
                }
            }

            return success;
        }

        /// <summary>
        /// Scans the shared list in order with ordinal string equality, so the first match wins if
        /// two receivers report the same serial. Any listed item that isn't an IHIDReceiver makes
        /// the foreach cast throw.
        /// </summary>
        private IHIDReceiver FindHIDReceiver(string SerialNumber)
        {
            foreach (IHIDReceiver receiver in HIDReceivers)
            {
                if (receiver.serialNumber == SerialNumber)
                {
                    return receiver;
                }
            }

            return null;
        }

        private IHIDReceiver FindHIDReceiver_ByDevicePath(string Path)
        {
            return null;
        }
    }
}
