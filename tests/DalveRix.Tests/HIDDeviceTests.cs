using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using DalveRix;
using HIDStandIn;
using Xunit;

namespace DalveRix.Tests
{
    public class HIDDeviceTests
    {
        static int lastSerial = 0xA10000;

        // Plugs a stand-in receiver, enumerates and connects it as 022 does, runs the test, then clears.
        static void WithReceiver(int vid, int pid, Action<HIDDevice, StandInReceiver, string> test)
        {
            string serial = Interlocked.Increment(ref lastSerial).ToString("X6");
            var stand = new StandInReceiver(serial, vid, pid);
            HidBus.Plug(stand);
            var dev = new HIDDevice();
            try
            {
                Assert.Equal(1, dev.Enumerate());
                Assert.Equal(serial, dev.AvailableDevices(0));
                Assert.Equal(0, dev.ConnectToHID(serial));
                test(dev, stand, serial);
            }
            finally
            {
                dev.Clear();
                HidBus.Unplug(stand);
            }
        }

        static void WaitFor(Func<bool> done)
        {
            for (int i = 0; i < 500 && !done(); i++) Thread.Sleep(10);
            Assert.True(done());
        }

        [Fact]
        public void Initialize_WithTheKeyOf022_ReturnsWhatTheCheckDecides()
        {
            var dev = new HIDDevice();
            Assert.Equal(0, dev.Initialize("85EE46D056C2"));
            Assert.False(dev.initialized);
        }

        [Theory]
        [InlineData(0x04D8, 0xFEAF)]
        [InlineData(0x2047, 0xFFBF)]
        public void Polling_GivesResponsesWithDeviceIdAndAnswer_ForEachKeypad(int vid, int pid)
        {
            WithReceiver(vid, pid, (dev, stand, serial) =>
            {
                var got = new List<string>();
                dev.Response += (s, e) => { lock (got) got.Add(e.SerialNumber + "/" + e.DeviceId + "/" + e.Response); };
                dev.SetReceiveMode(serial, HIDDevice.recvKeyData | HIDDevice.recvPresenterData);
                Assert.True(dev.StartPolling(serial));
                Assert.True(stand.ModeOn(107) && stand.ModeOn(112));
                Assert.True(stand.Press("00A1B2", '3'));
                Assert.True(stand.Press("00C3D4", '1'));
                Assert.True(stand.Press("123456", '5'));
                WaitFor(() => { lock (got) return got.Count == 3; });
                Assert.Equal(new[] { serial + "/00A1B2/3", serial + "/00C3D4/1", serial + "/123456/5" }, got);

                // Correct polling hands the valid keys to the receiver.
                Assert.True(dev.StartCorrectPolling(new[] { '1', '2' }, serial));
                Assert.False(stand.Press("00A1B2", '3'));
                Assert.True(stand.Press("00A1B2", '2'));
                WaitFor(() => { lock (got) return got.Count == 4; });
                Assert.Equal(1, dev.StopPolling(serial));
                Assert.False(stand.Polling);
            });
        }

        [Theory]
        [InlineData(0x04D8, 0xFEAF)]
        [InlineData(0x2047, 0xFFBF)]
        public void UserData_InSeveralPackets_IsReassembled_AndABadChecksumIsRejected(int vid, int pid)
        {
            WithReceiver(vid, pid, (dev, stand, serial) =>
            {
                var got = new List<string>();
                dev.UserData += (s, e) => { lock (got) got.Add(e.DeviceId + "/" + e.Response); };
                dev.SetReceiveMode(serial, HIDDevice.recvUserData);
                Assert.True(dev.StartPolling(serial));
                Assert.True(stand.ModeOn(101));
                string text = "Ada\tLovelace\tstudent 1815-1852 London";

                var bad = stand.Packets("00BEEF", 101, text, "");
                Assert.True(bad.Count > 4);
                bad[bad.Count - 1][14] ^= 0x5A;
                stand.Send(bad.ToArray());
                stand.Send(stand.Packets("00CAFE", 101, text, "").ToArray());

                // Reports are read in order, so the bad stream was done with before the good one ends.
                WaitFor(() => { lock (got) return got.Count == 1; });
                Assert.Equal(new[] { "00CAFE/" + text }, got);
            });
        }

        [Fact]
        public void ReceiverFacts_AndSetRFChannel_GoThroughTheReceiver()
        {
            WithReceiver(0x2798, 0x0001, (dev, stand, serial) =>
            {
                Assert.Equal("4.8", dev.GetVersion(serial));
                Assert.Equal("RF", dev.GetType(serial));
                Assert.Equal("021", dev.GetRFChannel(serial));
                Assert.True(dev.SetRFChannel(serial, "05"));
                Assert.Equal(5, stand.Channel);
                Assert.Equal("005", dev.GetRFChannel(serial));
            });
        }

        [Fact]
        public void TestFrames_AreWrittenToTheReceiver()
        {
            WithReceiver(0x2047, 0xFFBE, (dev, stand, serial) =>
            {
                var sent = 0;
                dev.SentData += (s, d) => Interlocked.Increment(ref sent);
                dev.SendTestSendResponse("00ABCD", true, "OK");
                WaitFor(() => sent == 1);
                byte[] frame = stand.Frames.Single();
                Assert.Equal(new byte[] { 2, (byte)'T', (byte)'0', (byte)'0', (byte)'A', (byte)'B', (byte)'C', (byte)'D', 118, 1, (byte)'O', (byte)'K' }, frame.Take(12));
                Assert.Equal(3, frame[35]);
            });
        }
    }
}
