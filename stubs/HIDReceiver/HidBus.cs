// Stand-in for the operating system's USB HID I/O (device list, open, read and write of 65-byte reports, close),
// which the receiver library reached through Windows calls that are not to be had here. The devices on this bus
// are StandInReceiver objects that a caller plugs in; handles are small numbers, as a file handle would be.
using System;
using System.Collections.Generic;

namespace HIDStandIn
{
    public static class HidBus
    {
        static readonly List<StandInReceiver> plugged = new List<StandInReceiver>();
        static readonly Dictionary<IntPtr, StandInReceiver> open = new Dictionary<IntPtr, StandInReceiver>();
        static int lastHandle;

        public static void Plug(StandInReceiver Receiver)
        {
            lock (plugged) plugged.Add(Receiver);
        }

        /// <summary>Takes the receiver off the bus; reads on its open handles then fail.</summary>
        public static void Unplug(StandInReceiver Receiver)
        {
            lock (plugged)
            {
                plugged.Remove(Receiver);
                foreach (var h in new List<IntPtr>(open.Keys))
                    if (open[h] == Receiver) open.Remove(h);
            }
        }

        public static string PathOf(StandInReceiver r)
        {
            return string.Format("hid#vid_{0:x4}&pid_{1:x4}#{2}", r.VendorId, r.ProductId, r.SerialNumber);
        }

        /// <summary>Device paths of the plugged receivers with this vendor and product ID.</summary>
        public static string[] Find(int VendorId, int ProductId)
        {
            var paths = new List<string>();
            lock (plugged)
                foreach (var r in plugged)
                    if (r.VendorId == VendorId && r.ProductId == ProductId) paths.Add(PathOf(r));
            return paths.ToArray();
        }

        /// <summary>Opens a device path; IntPtr.Zero when no plugged device has that path.</summary>
        public static IntPtr Open(string Path)
        {
            lock (plugged)
                foreach (var r in plugged)
                    if (PathOf(r) == Path)
                    {
                        var h = new IntPtr(++lastHandle);
                        open[h] = r;
                        return h;
                    }
            return IntPtr.Zero;
        }

        static StandInReceiver Device(IntPtr Handle)
        {
            StandInReceiver r;
            lock (plugged) return open.TryGetValue(Handle, out r) ? r : null;
        }

        public static string GetSerialNumber(IntPtr Handle)
        {
            var r = Device(Handle);
            return r == null ? "" : r.SerialNumber;
        }

        /// <summary>Waits up to Timeout ms for an input report: 65 bytes read, 0 on timeout, -1 when the handle is not open.</summary>
        public static int Read(IntPtr Handle, byte[] Report, int Timeout)
        {
            var r = Device(Handle);
            return r == null ? -1 : r.Take(Report, Timeout);
        }

        /// <summary>Hands an output report (report ID, code, arguments) to the device.</summary>
        public static bool Write(IntPtr Handle, byte[] Report)
        {
            var r = Device(Handle);
            if (r == null) return false;
            r.Receive(Report);
            return true;
        }

        public static bool Close(IntPtr Handle)
        {
            lock (plugged) return open.Remove(Handle);
        }
    }
}
