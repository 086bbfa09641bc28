/*
 * Holds the process-wide AuthenticationOK and SecurityOn flags that Initialize sets, the kernel32
 * thread-priority imports Initialize calls, and a helper that closes a device handle.
 */
using System;
using System.Runtime.InteropServices;
using HIDStandIn;

namespace DalveRix
{
    static class Module1
    {
        public static bool AuthenticationOK;
        public static int SecurityOn;

        [DllImport("kernel32.dll")]
        public static extern IntPtr GetCurrentThread();

        [DllImport("kernel32.dll")]
        public static extern int SetThreadPriority(IntPtr Thread, int Priority);

        /// <summary>
        /// Closes a receiver's device handle; nonzero when it was open.
        /// </summary>
        public static unsafe int CloseHandle(void* Handle)
        {
            // Turns HidBus.Close's bool into the int style used here: 1 on success, 0 otherwise.
            return HidBus.Close((IntPtr)Handle) ? 1 : 0;
        }
    }
}
