using System;
using HIDStandIn;

namespace DalveRix
{
    public partial class HIDDevice
    {
        /// <summary>
        /// Vendor ID, product ID and class of the USB receivers: 0 the first receivers, 2012 the 2012 ones.
        /// </summary>
        static readonly int[][] ReceiverIDs =
        {
            new[] { 0x04D8, 0xFEAF, 0 }, new[] { 0x04D8, 0xFF2A, 0 }, new[] { 0x0403, 0xDB10, 0 }, new[] { 0x0403, 0xDB13, 0 },
            new[] { 0x2047, 0xFFBF, 2012 }, new[] { 0x2047, 0xFFBE, 2012 }, new[] { 0x2798, 0x0001, 2012 }, new[] { 0x2798, 0x0002, 2012 }
        };

        /// <summary>
        /// Opens every receiver attached, adds it to HIDReceivers and passes its events on through this
        /// instance. Unless KeepConnected is set, the list is cleared first; with it, receivers already
        /// in the list stay as they are. Returns the number of receivers in the list.
        /// </summary>
        public int Enumerate(bool KeepConnected)
        {
            if (!KeepConnected)
            {
                Clear();
            }
            foreach (int[] id in ReceiverIDs)
            {
                foreach (string path in HidBus.Find(id[0], id[1]))
                {
                    IntPtr handle = HidBus.Open(path);
                    if (handle == IntPtr.Zero)
                    {
                        continue;
                    }
                    string serial = HidBus.GetSerialNumber(handle);
                    if (FindHIDReceiver(serial) != null)
                    {
                        HidBus.Close(handle);
                        continue;
                    }
                    IHIDReceiver receiver;
                    if (id[2] == 2012)
                    {
                        receiver = new HIDReceiver2012(handle, serial, id[1]);
                    }
                    else
                    {
                        receiver = new HIDReceiver(handle, serial, id[1]);
                    }
                    receiver.OnReceiverResponse += DeviceResponseHandler;
                    receiver.OnUserData += OnDeviceUserData;
                    receiver.OnPresentation += PresentationResponseHandler;
                    receiver.OnQuestion += OnQuestion;
                    receiver.OnMultiDigitData += MultiDigitResponseHandler;
                    receiver.OnAlphaData += AlphaDataResponseHandler;
                    receiver.OnIDData += IDDataHandler;
                    receiver.OnSingleDigitTestData += OnSingleDigitTestData;
                    receiver.OnMultiDigitTestData += OnMultiDigitTestData;
                    receiver.OnHeartBeat += HIDHeartBeat;
                    receiver.OnOTAUpdateRequest += OnOTAUpdateRequest;
                    receiver.OnNXTTestMessage += OnNXTTestMessage;
                    receiver.OnNXTTestBlock += OnNXTTestBlock;
                    receiver.OnNXTTestResponse += OnNXTTestResponse;
                    receiver.OnNXTTestSend += OnNXTTestSend;
                    receiver.OnSentData += OnSentData;
                    receiver.OnReceivedData += OnReceivedData;
                    receiver.OnGarbageData += OnGarbageData;
                    HIDReceivers.Add(receiver);
                }
            }
            Count = HIDReceivers.Count;
            return Count;
        }

        /// <summary>
        /// Sets the receiver's RF channel (two digits, "05"); false for an unknown serial number or
        /// when the receiver does not answer.
        /// </summary>
        public bool SetRFChannel(string SerialNumber, string Channel)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return false;
            }
            return receiver.SetRFChannel(Channel);
        }
    }
}
