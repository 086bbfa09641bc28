/*
 * Holds HIDDevice's state. The receiver list, key, debug text and active-device fields are static,
 * so every HIDDevice instance shares one receiver list. The initialized flag, index, Count and the
 * two character maps belong to each instance. The constructor sets both maps to one empty array,
 * so ConnectToHID never assigns a null map before SetCharacterMaps is called.
 */
using System.Collections;


namespace DalveRix
{
    public partial class HIDDevice
    {

        /// <summary>
        /// Every item must be an IHIDReceiver: lookups, SendMessage and the setters cast each entry
        /// and throw InvalidCastException on anything else.
        /// </summary>
        public static ArrayList HIDReceivers = new ArrayList();
        public static string debug;
        // placeholder: 12-byte initialization key
        public static byte[] hash = new byte[12];
        public int index;
        public bool initialized;
        public int Count;
        public static string ActiveSerialNumber = "";
        public static bool DeviceLocked;
        public static byte[] ActiveSeriaNumBuf;
        char[] myXRMap;
        char[] myNXTMap;

        public HIDDevice()
        {
            char[] emptyMap = new char[0];
            myXRMap = emptyMap;
            myNXTMap = emptyMap;
        }



        public class DeviceInfo
        {
            public string SerialNum;
            public unsafe void* ReadHandle;
            public unsafe void* WriteHandle;
        }
    }
}
