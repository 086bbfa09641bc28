// Stand-in for a USB clicker receiver (the device, which can't be had here). It answers the library's commands
// (command/data mode, polling modes, version, channel, user area, serial number, valid keys) and turns the key
// presses and texts a caller gives it into the input reports that the library's decoders read:
// 65 bytes, [0] report ID, [1] length, [2] report code, [3..8] keypad ID, [9..10] key or packet counter, [11..26] data.
using System;
using System.Collections.Generic;
using System.Text;
using System.Threading;

namespace HIDStandIn
{
    public class StandInReceiver
    {
        public readonly string SerialNumber;
        public readonly int VendorId;
        public readonly int ProductId;
        public string Version = "4.8";
        public string HIDVersion = "1.00";
        public int Channel = 21;
        public string UserArea = "";
        /// <summary>The 36-byte frames the library sent on to the keypads.</summary>
        public readonly List<byte[]> Frames = new List<byte[]>();
        readonly HashSet<int> modes = new HashSet<int>();
        readonly Queue<byte[]> input = new Queue<byte[]>();
        string validKeys = "";
        bool polling;

        public StandInReceiver(string SerialNumber, int VendorId, int ProductId)
        {
            this.SerialNumber = SerialNumber;
            this.VendorId = VendorId;
            this.ProductId = ProductId;
        }

        public bool Polling { get { return polling; } }

        public bool ModeOn(int Mode)
        {
            lock (input) return modes.Contains(Mode);
        }

        /// <summary>A key press on a keypad; reported only while polling in a key or alpha mode, and only a valid key.</summary>
        public bool Press(string DeviceId, char Key)
        {
            if (!polling || (validKeys.Length > 0 && validKeys.IndexOf(Key) < 0)) return false;
            byte[] r;
            if (ModeOn(107))
            {
                r = Report(107, DeviceId);
                r[9] = (byte)Key;
            }
            else if (ModeOn(97))
            {
                r = Report(97, DeviceId);
                Encoding.ASCII.GetBytes(Key.ToString().PadRight(16)).CopyTo(r, 11);
            }
            else return false;
            Send(r);
            return true;
        }

        /// <summary>
        /// The reports of a text sent in several packets under one report code: a header (counter 0, length in four
        /// digits at 11, control code at 15), 16 bytes per packet (counter 1, 2, ...), and an end packet (counter
        /// 255/255) with the sum of the bytes mod 256 at 14.
        /// </summary>
        public List<byte[]> Packets(string DeviceId, int Code, string Text, string ControlCode)
        {
            var list = new List<byte[]>();
            byte[] data = Encoding.ASCII.GetBytes(Text);
            byte[] r = Report(Code, DeviceId);
            Encoding.ASCII.GetBytes(data.Length.ToString("0000") + (ControlCode ?? "").PadRight(8)).CopyTo(r, 11);
            list.Add(r);
            int sum = 0;
            for (int n = 1; (n - 1) * 16 < data.Length; n++)
            {
                r = Report(Code, DeviceId);
                r[9] = (byte)(n / 100);
                r[10] = (byte)(n % 100);
                for (int i = 0; i < 16 && (n - 1) * 16 + i < data.Length; i++)
                {
                    r[11 + i] = data[(n - 1) * 16 + i];
                    sum += r[11 + i];
                }
                list.Add(r);
            }
            r = Report(Code, DeviceId);
            r[9] = 255;
            r[10] = 255;
            r[14] = (byte)(sum % 256);
            list.Add(r);
            return list;
        }

        /// <summary>Queues input reports for the library to read.</summary>
        public void Send(params byte[][] Reports)
        {
            lock (input)
            {
                foreach (var r in Reports) input.Enqueue(r);
                Monitor.PulseAll(input);
            }
        }

        static byte[] Report(int Code, string DeviceId)
        {
            var r = new byte[65];
            r[1] = 27;
            r[2] = (byte)Code;
            Encoding.ASCII.GetBytes(DeviceId.PadLeft(6, '0')).CopyTo(r, 3);
            return r;
        }

        internal int Take(byte[] Report, int Timeout)
        {
            lock (input)
            {
                if (input.Count == 0) Monitor.Wait(input, Timeout);
                if (input.Count == 0) return 0;
                input.Dequeue().CopyTo(Report, 0);
                return 65;
            }
        }

        /// <summary>An output report from the library: [1] command, [2..] arguments. Commands are answered under the same code.</summary>
        internal void Receive(byte[] Out)
        {
            byte code = Out[1];
            string answer = "\x01";
            lock (input)
                switch ((char)code)
                {
                    case (char)2: // a frame for the keypads
                        var frame = new byte[36];
                        Array.Copy(Out, 1, frame, 0, 36);
                        Frames.Add(frame);
                        return;
                    case 'C': polling = false; break;
                    case 'D': polling = true; break;
                    case 'E': polling = false; modes.Clear(); validKeys = ""; break;
                    case 'P': if (Out[3] != 0) modes.Add(Out[2]); else modes.Remove(Out[2]); break;
                    case 'A': validKeys = Encoding.ASCII.GetString(Out, 3, Out[2]); break;
                    case 'V': answer = Version.Substring(0, 1) + Version.Substring(2, 1); break;
                    case 'H': answer = HIDVersion; break;
                    case 'F': Channel = int.Parse(Encoding.ASCII.GetString(Out, 2, 2)); answer = Channel.ToString("000"); break;
                    case 'R': answer = Channel.ToString("000"); break;
                    case 'U': answer = UserArea.PadRight(32); break;
                    case 'S': answer = SerialNumber; break;
                    case 'K': case 'O': case 'Q': break;
                    default: return;
                }
            var r = new byte[65];
            r[1] = (byte)(3 + answer.Length);
            r[2] = code;
            Encoding.ASCII.GetBytes(answer).CopyTo(r, 3);
            Send(r);
        }
    }
}
