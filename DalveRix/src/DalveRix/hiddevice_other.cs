/*
 * Implements the public command surface of HIDDevice: the key check at startup, receiver-list
 * management, per-receiver queries and settings, and builders for fixed 36-byte test frames.
 * Per-receiver calls look up the receiver in the static HIDReceivers list, which all instances
 * share, through FindHIDReceiver. When nothing matches they return a neutral value (empty string,
 * false, 0, -1 or null). Each frame builder writes a header of 2, 'T' and a six-character device
 * ID, puts a code at byte 8 and 3 at byte 35. It then hands the frame to SendMessage, which queues
 * it on every listed receiver.
 */
using System;
using System.Collections;
using System.Linq;


namespace DalveRix
{
    public partial class HIDDevice
    {
        #region Commands
        /// <summary>
        /// Marks authentication done when it isn't yet and, on Windows NT platforms, passes 256 to
        /// SetThreadPriority for the calling thread. It then checks Hash against the stored key and
        /// returns 1 on a match, 0 otherwise.
        /// </summary>
        public int Initialize(string Hash)
        {
            if (!Module1.AuthenticationOK)
            {
                Module1.SecurityOn = 0;
                Module1.AuthenticationOK = true;
            }
            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                Module1.SetThreadPriority(Module1.GetCurrentThread(), 256);
            // Cleared first so that, if the conversion throws on a null Hash, initialized stays
            // false rather than keeping a result from an earlier call.
            initialized = false;
            // Each character becomes one byte, so the key string must be exactly as long as hash
            // to pass.
            initialized = CheckHash(ConvertStringToByteArray(Hash));
            return initialized ? 1 : 0;
        }


        public int Enumerate()
        {
            return Enumerate(false);
        }

        /// <summary>
        /// Empties the list that every HIDDevice instance shares. Each receiver is removed before
        /// it is disposed, so the list never holds a disposed receiver. If a Dispose throws, the
        /// receivers after it stay listed. Always returns 0.
        /// </summary>
        public int Clear()
        {
            while (HIDReceivers.Count > 0)
            {
                IHIDReceiver receiver = HIDReceivers[0] as IHIDReceiver;
                HIDReceivers.RemoveAt(0);
                IDisposable item = receiver as IDisposable;
                if (item != null)
                {
                    item.Dispose();
                }
            }
            return 0;
        }

        /// <summary>
        /// Maps an enumeration index to a serial number. Any index outside 0..Count-1 gives an
        /// empty string; with two receivers, index 2 returns "".
        /// </summary>
        public string AvailableDevices(int EnumeratedDevice)
        {
            if ((EnumeratedDevice >= 0) && (EnumeratedDevice < HIDReceivers.Count))
            {
                return ((IHIDReceiver)HIDReceivers[EnumeratedDevice]).serialNumber;
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Returns -1 for an unknown serial, otherwise 0 once Connect returns. The maps come from
        /// this instance, so when several HIDDevice objects connect the same receiver, the last one
        /// to connect sets its maps.
        /// </summary>
        public int ConnectToHID(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return -1;
            }

            receiver.Connect();
            receiver.XRMap = myXRMap;
            receiver.NXTMap = myNXTMap;

            return 0;
        }

        /// <summary>
        /// This and the accessors below share one shape: look up by serial, return a neutral value
        /// when nothing matches, else pass the receiver's own result through.
        /// </summary>
        public bool StartPolling(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return false;
            }

            return receiver.StartPolling();
        }

        public bool ModifyPolling(string SerialNumber, int iMode, bool bState)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return false;
            }

            // Only the low eight bits of iMode survive the cast, so 300 arrives as 44.
            return receiver.SetPollingMode((byte)iMode, bState);
        }

        /// <summary>
        /// Returns 0 both for an unknown serial and when EndPolling reports failure, so callers
        /// can't tell the two apart.
        /// </summary>
        public int StopPolling(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return 0;
            }

            return receiver.EndPolling() ? 1 : 0;
        }

        public string GetHIDVersion(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return "";
            }

            return receiver.HIDVersion;
        }

        public string GetVersion(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return "";
            }

            return receiver.Version;
        }

        public string GetType(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return "";
            }

            return receiver.Type;
        }

        /// <summary>
        /// A found receiver's serial equals the one searched for. This returns the argument when
        /// the receiver is listed and an empty string when it isn't.
        /// </summary>
        public string GetSerialNumber(string SerialNumber)
        {
            IHIDReceiver receiver = FindHIDReceiver(SerialNumber);
            if (receiver == null)
            {
                return "";
            }
            else
            {
                return receiver.serialNumber;
            }
        }

        public string GetUserArea(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return "";
            }
            return receiver.UserArea;
        }

        /// <summary>
        /// Returns null, not an empty array, when no receiver matches.
        /// </summary>
        public byte[] GetLicenseData(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return null;
            }

            return receiver.LicenseData;
        }

        public string GetRFChannel(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return "";
            }
            // Legacy receivers report an empty channel too, the same as an unknown serial.
            if (receiver.Legacy)
            {
                return "";
            }
            return receiver.Channel;
        }

        public bool StartMatching(string SerialNumber)
        {
            return true;
        }

        public int EndMatching(string SerialNumber)
        {
            return 0;
        }

        /// <summary>
        /// Hands the answer array to the receiver; returns false for an unknown serial.
        /// </summary>
        public bool StartCorrectPolling(char[] answers, string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return false;
            }

            return receiver.StartCorrectPolling(answers);
        }

        /// <summary>
        /// Stops through the same EndPolling call as StopPolling, but reports the result as a bool.
        /// </summary>
        public bool EndCorrectPolling(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return false;
            }

            return receiver.EndPolling();
        }

        /// <summary>
        /// Writes every item of the given sequence to the console on one line, each preceded by
        /// three spaces, then ends the line; a list of 1 and 2 prints "   1   2". It reads only the
        /// sequence passed in.
        /// </summary>
        public void EnumerateReceiversArrayList(IEnumerable myList)
        {
            var myEnum = myList.GetEnumerator();
            while (myEnum.MoveNext())
            {
                object item = myEnum.Current;
                Console.Write("   {0}", item);
            }
            Console.WriteLine();
        }

        /// <summary>
        /// Queues the frame on every listed receiver through AddMessage; it doesn't pick receivers
        /// by the device ID inside the frame. The list must not change while this loops, or the
        /// ArrayList enumerator throws InvalidOperationException.
        /// </summary>
        public void SendMessage(byte[] oMessage)
        {
            var myEnum = HIDReceivers.GetEnumerator();
            while (myEnum.MoveNext())
            {
                ((IHIDReceiver)myEnum.Current).AddMessage(oMessage);
            }
        }


        /// <summary>
        /// Builds the 241 frame from the header, flag bytes 9 and 10, DeviceIndex as six ASCII
        /// digits at 11..16, TotalSeconds as HHMMSS at 17..22, spaces to 34 and 3 at 35. DeviceID
        /// needs at least six characters or the indexing throws. Returns true after queuing.
        /// </summary>
        public bool SendTestStartResponse(string DeviceID, bool bVersionPrompt, bool bHighStakes, StudentIDMode iStudentIDMode, ResultsMode iResultsMode, UserIDInput iUserIDInput, VersionInput iVersionInput, bool bNameVerify, bool bTimed, bool bWipe, int iTotalSeconds, TestStartMode iTestStartMode, int DeviceIndex)
        {
            int I;
            int J;
            int K;
            int minutes;
            byte[] myMessage;

            myMessage = new byte[36];

            // Frame start byte; every builder here writes 2 at byte 0 and 3 at byte 35.
            myMessage[0] = 2;
            myMessage[1] = (byte)'T'; //myMessage[2-7] == device ID in ASCII

            // Each DeviceID character is cast to byte, keeping only its low eight bits.
            for (J = 0; J < 6; J++)
            {
                myMessage[2 + J] = (byte)DeviceID[J];
            }
            // Byte 8 holds the frame's code; the other builders here use 242 to 247, 135 and 118.
            myMessage[8] = 241;
            // Byte 9 bits are: 7-6 start mode, 5-4 UserIDInput, 3-2 VersionInput, 1 wipe, 0 high
            // stakes. Example: StartNew (128) + high stakes (1) + wipe (2) + Numeric user ID (3<<4
            // = 48) + Alpha version (1<<2 = 4) gives 183. Fields are added, not masked, so a value
            // above 3 spills into the next field.
            myMessage[9] = (byte)(((int)iTestStartMode) * 64);
            if (bHighStakes)
            {
                myMessage[9] = (byte)(myMessage[9] + 1);
            }
            if (bWipe)
            {
                myMessage[9] = (byte)(myMessage[9] + 2);
            }
            myMessage[9] = (byte)((((((((((int)iUserIDInput) << 2)) + (int)iVersionInput)) << 2)) + (myMessage[9])));
            // Byte 10 bits are: 7-6 StudentIDMode, 5 version prompt, 4 always set, 3-2
            // ResultsMode, 1 name verify, 0 timed. Example: PromptOnBlank (3<<6 = 192) +
            // ResultsPrompt (2<<2 = 8) + 16 + timed (1) gives 217.
            myMessage[10] = (byte)(((((((int)iStudentIDMode) << 4)) + ((int)iResultsMode)) << 2));
            if (bVersionPrompt)
            {
                myMessage[10] = (byte)(myMessage[10] + 32);
            }
            myMessage[10] = (byte)(myMessage[10] + 16);
            if (bNameVerify)
            {
                myMessage[10] = (byte)(myMessage[10] + 2);
            }
            if (bTimed)
            {
                myMessage[10] = (byte)(myMessage[10] + 1);
            }
            I = DeviceIndex;
            // Writes the lowest digit at byte 16 and moves left, so 42 becomes "000042". Only the
            // last six digits of larger values are kept, and a negative index yields characters
            // below '0'.
            for (K = 5; K >= 0; K += -1)
            {
                J = I / 10;
                myMessage[K + 11] = (byte)(I - (J * 10) + 48);
                I = J;
            }
            // Encodes TotalSeconds as HHMMSS. For 3725 seconds, hours 1, minutes 62 (2 after % 60)
            // and seconds 5 give "010205". Values of 360000 or more push byte 17 past '9'.
            myMessage[17] = (byte)(iTotalSeconds / 36000 + 48);
            myMessage[18] = (byte)(iTotalSeconds / 3600 % 10 + 48);
            minutes = iTotalSeconds / 60;
            myMessage[19] = (byte)(minutes % 60 / 10 + 48);
            myMessage[20] = (byte)(minutes % 10 + 48);
            myMessage[21] = (byte)((iTotalSeconds - minutes * 60) / 10 + 48);
            myMessage[22] = (byte)(iTotalSeconds - (iTotalSeconds / 10 * 10) + 48);
            // Bytes 23..34 become spaces so the unused tail isn't left as zeros.
            for (J = 0; J < 12; J++)
            {
                myMessage[J + 23] = 32;
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }


        /// <summary>
        /// Builds the 242 frame. Byte 9 takes 64 (bit 6) when the version is accepted, in place of
        /// a start mode; the other flag bits sit as in the 241 frame. TotalQuestions goes to 11..13
        /// as three digits and TotalSeconds to 14..19 as HHMMSS, with spaces through 34.
        /// </summary>
        public bool SendTestVersionResponse(string DeviceID, bool bVersionPrompt, bool bHighStakes, StudentIDMode iStudentIDMode, ResultsMode iResultsMode, UserIDInput iUserIDInput, VersionInput iVersionInput, bool bNameVerify, bool bTimed, bool bWipe, int TotalSeconds, bool bVersionAccepted, int TotalQuestions)
        {
            int J;
            int minutes;
            byte[] myMessage;

            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            myMessage[2] = (byte)DeviceID[0];
            myMessage[3] = (byte)DeviceID[1];
            myMessage[4] = (byte)DeviceID[2];
            myMessage[5] = (byte)DeviceID[3];
            myMessage[6] = (byte)DeviceID[4];
            myMessage[7] = (byte)DeviceID[5];
            myMessage[8] = 242;
            if (bVersionAccepted)
            {
                myMessage[9] = 64;
            }
            else
            {
                myMessage[9] = 0;
            }
            if (bHighStakes)
            {
                myMessage[9] = (byte)(myMessage[9] + 1);
            }
            if (bWipe)
            {
                myMessage[9] = (byte)(myMessage[9] + 2);
            }
            myMessage[9] = (byte)((((((((((int)iUserIDInput) << 2)) + (int)iVersionInput)) << 2)) + (myMessage[9])));
            myMessage[10] = (byte)(((((((int)iStudentIDMode) << 4)) + ((int)iResultsMode)) << 2));
            if (bVersionPrompt)
            {
                myMessage[10] = (byte)((myMessage[10] + 32));
            }
            myMessage[10] = (byte)(myMessage[10] + 16);
            if (bNameVerify)
            {
                myMessage[10] = (byte)(myMessage[10] + 2);
            }
            if (bTimed)
            {
                myMessage[10] = (byte)(myMessage[10] + 1);
            }
            // Three digits, so 125 gives '1', '2', '5'. minutes briefly holds TotalQuestions / 10
            // here, and 1000 questions or more push byte 11 past '9'.
            myMessage[11] = (byte)(TotalQuestions / 100 + 48);
            minutes = TotalQuestions / 10;
            myMessage[12] = (byte)(minutes % 10 + 48);
            myMessage[13] = (byte)(TotalQuestions - minutes * 10 + 48);
            myMessage[14] = (byte)(TotalSeconds / 36000 + 48);
            myMessage[15] = (byte)(TotalSeconds / 3600 % 10 + 48);
            minutes = TotalSeconds / 60;
            myMessage[16] = (byte)(minutes % 60 / 10 + 48);
            myMessage[17] = (byte)(minutes % 10 + 48);
            myMessage[18] = (byte)((TotalSeconds - minutes * 60) / 10 + 48);
            myMessage[19] = (byte)(TotalSeconds - (TotalSeconds / 10 * 10) + 48);
            for (J = 0; J < 15; J++)
            {
                myMessage[J + 20] = 32;
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Same layout as the 242 frame, with code 243 and bit 6 of byte 9 meaning the user ID was
        /// accepted.
        /// </summary>
        public bool SendTestUserIDVerifyResponse(string DeviceID, bool bVersionPrompt, bool bHighStakes, StudentIDMode iStudentIDMode, ResultsMode iResultsMode, UserIDInput iUserIDInput, VersionInput iVersionInput, bool bNameVerify, bool bTimed, bool bWipe, int TotalSeconds, bool bUserIDAccepted, int TotalQuestions)
        {
            int J;
            int minutes;
            byte[] myMessage;

            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            myMessage[2] = (byte)DeviceID[0];
            myMessage[3] = (byte)DeviceID[1];
            myMessage[4] = (byte)DeviceID[2];
            myMessage[5] = (byte)DeviceID[3];
            myMessage[6] = (byte)DeviceID[4];
            myMessage[7] = (byte)DeviceID[5];
            myMessage[8] = 243;
            if (bUserIDAccepted)
            {
                myMessage[9] = 64;
            }
            else
            {
                myMessage[9] = 0;
            }
            if (bHighStakes)
            {
                myMessage[9] = (byte)(myMessage[9] + 1);
            }
            if (bWipe)
            {
                myMessage[9] = (byte)(myMessage[9] + 2);
            }
            myMessage[9] = (byte)((((((((((int)iUserIDInput) << 2)) + (int)iVersionInput)) << 2)) + (myMessage[9])));
            myMessage[10] = (byte)(((((((int)iStudentIDMode) << 4)) + ((int)iResultsMode)) << 2));
            if (bVersionPrompt)
            {
                myMessage[10] = (byte)(myMessage[10] + 32);
            }
            myMessage[10] = (byte)(myMessage[10] + 16);
            if (bNameVerify)
            {
                myMessage[10] = (byte)(myMessage[10] + 2);
            }
            if (bTimed)
            {
                myMessage[10] = (byte)(myMessage[10] + 1);
            }

            myMessage[11] = (byte)(TotalQuestions / 100 + 48);
            minutes = TotalQuestions / 10;
            myMessage[12] = (byte)(minutes % 10 + 48);
            myMessage[13] = (byte)(TotalQuestions - minutes * 10 + 48);
            myMessage[14] = (byte)(TotalSeconds / 36000 + 48);
            myMessage[15] = (byte)(TotalSeconds / 3600 % 10 + 48);
            minutes = TotalSeconds / 60;
            myMessage[16] = (byte)(minutes % 60 / 10 + 48);
            myMessage[17] = (byte)(minutes % 10 + 48);
            myMessage[18] = (byte)((TotalSeconds - minutes * 60) / 10 + 48);
            myMessage[19] = (byte)(TotalSeconds - (TotalSeconds / 10 * 10) + 48);
            for (J = 0; J < 15; J++)
            {
                myMessage[J + 20] = 32;
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Builds the 245 frame, which carries a free-form description in place of counts and time.
        /// Here high stakes adds 2 and wipe adds 1, the reverse of the 241 to 243 frames, while the
        /// other bits match.
        /// </summary>
        public bool SendTestDescriptionResponse(string DeviceID, bool bVersionPrompt, bool bHighStakes, StudentIDMode iStudentIDMode, ResultsMode iResultsMode, UserIDInput iUserIDInput, VersionInput iVersionInput, bool bNameVerify, bool bTimed, bool bWipe, TestStartMode iTestStartMode, byte[] Description)
        {
            int I;
            int J;
            int K;
            byte[] myMessage;
            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            myMessage[2] = (byte)DeviceID[0];
            myMessage[3] = (byte)DeviceID[1];
            myMessage[4] = (byte)DeviceID[2];
            myMessage[5] = (byte)DeviceID[3];
            myMessage[6] = (byte)DeviceID[4];
            myMessage[7] = (byte)DeviceID[5];
            myMessage[8] = 245;

            myMessage[9] = (byte)(((int)iTestStartMode) * 64);
            if (bHighStakes)
            {
                myMessage[9] = (byte)(myMessage[9] + 2);
            }
            if (bWipe)
            {
                myMessage[9] = (byte)(myMessage[9] + 1);
            }
            myMessage[9] = (byte)((((((((((int)iUserIDInput) << 2)) + (int)iVersionInput)) << 2)) + (myMessage[9])));
            myMessage[10] = (byte)(((((((int)iStudentIDMode) << 4)) + ((int)iResultsMode)) << 2));
            if (bVersionPrompt)
            {
                myMessage[10] = (byte)(myMessage[10] + 32);
            }
            myMessage[10] = (byte)(myMessage[10] + 16);
            if (bNameVerify)
            {
                myMessage[10] = (byte)(myMessage[10] + 2);
            }

            if (bTimed)
            {
                myMessage[10] = (byte)(myMessage[10] + 1);
            }

            // Description is copied from byte 11 and cut at 24 bytes so the end marker slot
            // stays free.
            for (I = 0; I < Description.Length && I < 24; I++)
            {
                myMessage[I + 11] = (byte)Description[I];
            }
            // Pads from the end of the description through byte 34; a 5-byte description fills
            // 11..15 and spaces go to 16..34. A null Description throws before this.
            J = Description.Length;
            if (J < 24)
            {
                for (K = J + 11; K < 35; K++)
                {
                    myMessage[K] = 32;
                }
            }

            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Builds the 244 frame: start mode in bits 7-6, high stakes and wipe placed as in the 245
        /// frame, and question count and time laid out as in the 242 frame.
        /// </summary>
        public bool SendTestInfoResponse(string DeviceID, bool bVersionPrompt, bool bHighStakes, StudentIDMode iStudentIDMode, ResultsMode iResultsMode, UserIDInput iUserIDInput, VersionInput iVersionInput, bool bNameVerify, bool bTimed, bool bWipe, int TotalSeconds, TestStartMode iTestStartMode, int TotalQuestions)
        {
            int J;
            int minutes;
            byte[] myMessage;
            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            myMessage[2] = (byte)DeviceID[0];
            myMessage[3] = (byte)DeviceID[1];
            myMessage[4] = (byte)DeviceID[2];
            myMessage[5] = (byte)DeviceID[3];
            myMessage[6] = (byte)DeviceID[4];
            myMessage[7] = (byte)DeviceID[5];
            myMessage[8] = 244;

            myMessage[9] = (byte)(((int)iTestStartMode) * 64);
            if (bHighStakes)
            {
                myMessage[9] = (byte)(myMessage[9] + 2);
            }

            if (bWipe)
            {
                myMessage[9] = (byte)(myMessage[9] + 1);
            }
            myMessage[9] = (byte)((((((((((int)iUserIDInput) << 2)) + (int)iVersionInput)) << 2)) + (myMessage[9])));
            myMessage[10] = (byte)(((((((int)iStudentIDMode) << 4)) + ((int)iResultsMode)) << 2));
            if (bVersionPrompt)
            {
                myMessage[10] = (byte)(myMessage[10] + 32);
            }
            myMessage[10] = (byte)(myMessage[10] + 16);
            if (bNameVerify)
            {
                myMessage[10] = (byte)(myMessage[10] + 2);
            }
            if (bTimed)
            {
                myMessage[10] = (byte)(myMessage[10] + 1);
            }
            myMessage[11] = (byte)(TotalQuestions / 100 + 48);
            minutes = TotalQuestions / 10;
            myMessage[12] = (byte)(minutes % 10 + 48);
            myMessage[13] = (byte)(TotalQuestions - minutes * 10 + 48);
            myMessage[14] = (byte)(TotalSeconds / 36000 + 48);
            myMessage[15] = (byte)(TotalSeconds / 3600 % 10 + 48);
            minutes = TotalSeconds / 60;
            myMessage[16] = (byte)(minutes % 60 / 10 + 48);
            myMessage[17] = (byte)(minutes % 10 + 48);
            myMessage[18] = (byte)((TotalSeconds - minutes * 60) / 10 + 48);
            myMessage[19] = (byte)(TotalSeconds - (TotalSeconds / 10 * 10) + 48);
            for (J = 0; J < 15; J++)
            {
                myMessage[J + 20] = 32;
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Builds a 135 frame that carries one 25-byte slice of oData, chosen by iBlock, at bytes
        /// 10..34.
        /// </summary>
        public bool SendTestBlock(string DeviceID, int iBlock, byte[] oData)
        {
            int x = 0;
            int testStringLength;
            int BLOCK_SIZE = 25;
            byte[] myMessage;
            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            myMessage[2] = (byte)DeviceID[0];
            myMessage[3] = (byte)DeviceID[1];
            myMessage[4] = (byte)DeviceID[2];
            myMessage[5] = (byte)DeviceID[3];
            myMessage[6] = (byte)DeviceID[4];
            myMessage[7] = (byte)DeviceID[5];
            myMessage[8] = 135;

            // The block number wraps at 128 and bit 7 of byte 9 is always set, so block 130
            // becomes 2 and byte 9 is 130. iBlock is expected to be non-negative: -1 stays -1
            // after %, BlockPos becomes -25 and the copy throws IndexOutOfRangeException.
            iBlock = iBlock % 128;
            
            myMessage[9] = (byte)(iBlock + 128);

            int BlockPos = iBlock * BLOCK_SIZE;

            // Takes at most 25 bytes from BlockPos onward; 60 bytes of data and block 2 give
            // BlockPos 50 and 10 bytes. When the block starts past the end of the data, nothing is
            // copied.
            int blkLength = oData.Length - BlockPos;

            if (blkLength > BLOCK_SIZE)
            {
                blkLength = BLOCK_SIZE;
            }

            if (0 < blkLength)
            {
                do
                {
                    myMessage[10 + x] = oData[BlockPos + x];

                    // Bytes whose low four bits are all set and whose value is under 96 are raised
                    // by 80, so 47 becomes 127 and 15 becomes 95; 111 is left as is.
                    if (myMessage[10 + x] % 16 == 15)
                    {
                        if (myMessage[10 + x] < 96)
                        {
                            myMessage[10 + x] = (byte)((int)myMessage[10 + x] + 80);
                        }
                    }

                    x = x + 1;
                } while (x < blkLength);
            }


            // Padding depends on the total oData length, so spaces are added only when all the
            // data is under 25 bytes; 10 bytes of data leave spaces in 20..34. Body bytes that are
            // neither copied nor padded stay 0 from allocation.
            testStringLength = oData.Length;
            if (testStringLength < 25)
            {
                // fill remainder of message with spaces
                do
                {
                    myMessage[testStringLength + 10] = 32;
                    testStringLength = testStringLength + 1;
                } while (testStringLength < 25);
            }

            myMessage[35] = 3;

            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Builds the 118 frame. Byte 9 is 1 when the checksum was good and 0 otherwise, and up to
        /// 25 characters of sMessage fill 10..34, padded with spaces. Each character keeps only its
        /// low eight bits.
        /// </summary>
        public bool SendTestSendResponse(string DeviceID, bool bChecksumGood, string sMessage)
        {
            int I;
            int J;
            int K;
            int L;
            byte[] myMessage;
            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            L = 0;
            do
            {
                myMessage[L + 2] = (byte)DeviceID[L];
                L = L + 1;
            } while (L < 6);
            myMessage[8] = 118;
            if (bChecksumGood)
            {
                myMessage[9] = 1;
            }
            else
            {
                myMessage[9] = 0;
            }
            //sMessage is desired message we are sending to our ack block.
            I = sMessage.Length;
            if (I > 25)
            {
                I = 25;
            }
            J = 0;
            if (0 < I)
            {
                do
                {
                    myMessage[J + 10] = (byte)sMessage[J];
                    J = J + 1;
                } while (J < I);
            }
            K = I;
            if (I < 25)
            {
                do
                {
                    myMessage[K + 10] = 32;
                    K = K + 1;
                } while (K < 25);
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Builds the 246 frame with two text fields. sLine1 goes in 9..24, cut to 16 bytes and
        /// padded with 0 bytes; sLine2 goes in 25..34, cut to 10 bytes and padded with spaces. A
        /// 3-byte sLine1 leaves 12..24 as zeros.
        /// </summary>
        public bool SendTestResults(string DeviceID, byte[] sLine1, byte[] sLine2)
        {
            int I;
            int J;
            int K;
            int L;
            int M;
            byte[] myMessage;
            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            L = 0;
            do
            {
                myMessage[L + 2] = (byte)DeviceID[L];
                L = L + 1;
            } while (L < 6);
            myMessage[8] = 246;
            
            I = sLine1.Length;
            if (I > 16)
            {
                I = 16;
            }
            J = 0;
            if (0 < I)
            {
                do
                {
                    myMessage[J + 9] = (byte)sLine1[J];
                    J = J + 1;
                } while (J < I);
            }
            K = I;
            if (I < 16)
            {
                do
                {
                    myMessage[K + 9] = 0;
                    K = K + 1;
                } while (K < 16);
            }
            L = sLine2.Length;
            if (L > 10)
            {
                L = 10;
            }
            M = 0;
            if (0 < L)
            {
                do
                {
                    myMessage[M + 25] = (byte)sLine2[M];
                    M = M + 1;
                } while (M < L);
            }
            I = L;
            if (L < 10)
            {
                do
                {
                    myMessage[I + 25] = 32;
                    I = I + 1;
                } while (I < 10);
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Builds the 247 frame with the same field layout as the 246 frame: last name in 9..24,
        /// zero-padded, and first name in 25..34, space-padded.
        /// </summary>
        public bool SendNameVerify(string DeviceID, byte[] sLastname, byte[] sFirstname)
        {
            int I;
            int J;
            int K;
            int L;
            int M;
            byte[] myMessage;
            myMessage = new byte[36];

            myMessage[0] = 2;
            myMessage[1] = (byte)'T';
            L = 0;
            do
            {
                myMessage[L + 2] = (byte)DeviceID[L];
                L = L + 1;
            } while (L < 6);
            myMessage[8] = 247;
            I = sLastname.Length;
            if (I > 16) //0x10 16
            {
                I = 16;
            }
            J = 0;
            if (0 < I)
            {
                do
                {
                    myMessage[J + 9] = (byte)sLastname[J];
                    J = J + 1;
                } while (J < I);
            }
            K = I;
            if (I < 16) //0x10 16
            {
                do
                {
                    myMessage[K + 9] = 0;
                    K = K + 1;
                } while (K < 16); //0x10 16
            }
            I = sFirstname.Length;
            if (I > 10) //0x0A 10
            {
                I = 10;
            }
            M = 0;
            if (0 < I)
            {
                for (M = 0; M < I; M++)
                {
                    myMessage[M + 25] = (byte)sFirstname[M];
                }
            }
            M = I;
            if (I < 10) //0x0A 10
            {
                do
                {
                    myMessage[M + 25] = 32;
                    M = M + 1;
                } while (M < 10); //0x0A 10
            }
            myMessage[35] = 3;
            SendMessage(myMessage);
            return true;
        }

        /// <summary>
        /// Does nothing for an unknown serial.
        /// </summary>
        public void SetReceiveMode(string SerialNumber, int iMode)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                receiver.ReceiveMode = iMode;
            }
        }

        /// <summary>
        /// Returns 0 for an unknown serial, the same value as recvDisabled, so an unknown receiver
        /// reads as disabled.
        /// </summary>
        public int GetReceiveMode(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return 0;
            }
            return receiver.ReceiveMode;
        }

        public void SetAdvReceiveMode(string SerialNumber, int AdvancedMode)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                receiver.AdvReceiveMode = AdvancedMode;
            }
        }

        /// <summary>
        /// Returns 0 for an unknown serial, the same value as AdvReceiverModes.None.
        /// </summary>
        public int GetAdvReceiveMode(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver == null)
            {
                return 0;
            }
            return receiver.AdvReceiveMode;
        }

        /// <summary>
        /// Ignored for an unknown serial; GetAllowDuplicates then reads false.
        /// </summary>
        public void SetAllowDuplicates(string SerialNumber, bool bAllowDuplicates)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                receiver.AllowDuplicates = bAllowDuplicates;
            }
        }

        public bool GetAllowDuplicates(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            return receiver == null ? false : receiver.AllowDuplicates;
        }

        /// <summary>
        /// Removes the receiver from the shared list before disposing it, so later lookups and
        /// SendMessage no longer reach it. Returns false for an unknown serial.
        /// </summary>
        public bool Disconnect(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);
            if (receiver != null)
            {
                HIDReceivers.Remove(receiver);
                var item = receiver as IDisposable;
                if (item != null)
                {
                    item.Dispose();
                }
                return true;
            }
            else
            {
                return false;
            }
        }

        public void SetZeroBased(string SerialNumber, bool bZB)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                receiver.ZeroBased = bZB;
            }
        }

        /// <summary>
        /// Unknown serials read as false.
        /// </summary>
        public bool GetZeroBased(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            return receiver == null ? false : receiver.ZeroBased;
        }

        /// <summary>
        /// The OTA calls pass straight through to the receiver and return false for an unknown
        /// serial.
        /// </summary>
        public bool StartOTAUpdates(string SerialNumber, bool UseDefault, int Channel)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                return receiver.StartOTAUpdates(UseDefault, Channel);
            }
            return false;
        }

        public bool EndOTAUpdates(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                return receiver.EndOTAUpdates();
            }
            return false;
        }

        public bool AddOTAUpdateImage(string SerialNumber, int Index, byte[] Data)
        {
            var receiver = FindHIDReceiver(SerialNumber);

            if (receiver != null)
            {
                return receiver.AddOTAUpdateImage(Index, Data);
            }
            return false;

        }

        /// <summary>
        /// Stores the maps for receivers connected later and assigns them to every receiver already
        /// listed. Null maps are stored as given, and the method always returns true.
        /// </summary>
        public bool SetCharacterMaps(char[] XRMap, char[] NXTMap)
        {
            myXRMap = XRMap;
            myNXTMap = NXTMap;
            var myEnum = HIDReceivers.GetEnumerator();
            while (myEnum.MoveNext())
            {
                var myRS = (IHIDReceiver)myEnum.Current;
                myRS.XRMap = myXRMap;
                myRS.NXTMap = myNXTMap;
            }
            return true;
        }

        /// <summary>
        /// Sets FailCRC only on the receivers listed now. The value isn't kept on this object, so
        /// receivers listed later aren't set by this call.
        /// </summary>
        public bool SetAutoCRCFail(bool autoFailCRC)
        {
            var myEnum = HIDReceivers.GetEnumerator();
            while (myEnum.MoveNext())
            {
                ((IHIDReceiver)myEnum.Current).FailCRC = autoFailCRC;
            }
            return true;
        }

        /// <summary>
        /// Copies Length bytes starting two bytes into Buffer, so Length 4 copies Buffer[2..5]. The
        /// caller must make Length + 2 bytes readable, because the pointer isn't bounds-checked.
        /// </summary>
        public unsafe byte[] GetMyNetBytes(byte* Buffer, int Length)
        {
            int J;
            byte[] MyNetMsg;
            MyNetMsg = new byte[Length];
            for (J = 0; J < Length; J++)
            {
                MyNetMsg[J] = (Buffer + 2)[J];
            }
            return MyNetMsg;
        }

        public void Security(bool On)
        {
        }

        /// <summary>
        /// Returns -1 for an unknown serial.
        /// </summary>
        public int GetImageIndex(string SerialNumber)
        {
            var receiver = FindHIDReceiver(SerialNumber);
            return receiver == null ? -1 : receiver.ImageIndex;
        }

        /// <summary>
        /// Returns -1 for an unknown serial; otherwise reads the receiver's indexer at Index.
        /// </summary>
        public int GetByteIndex(string SerialNumber, int Index)
        {
            var receiver = FindHIDReceiver(SerialNumber);
            if (receiver == null)
            {
                return -1;
            }
            return receiver[Index];
        }
        /// <summary>
        /// Keeps only the low eight bits of each character, so 'A' gives 65 and U+0141 (321) also
        /// gives 65. A null string throws NullReferenceException.
        /// </summary>
        public static byte[] ConvertStringToByteArray(string s)
        {
            char[] ch;
            ch = s.ToCharArray();

            byte[] b = new byte[ch.Length];

            for (int i = 0; i < b.Length; i++)
            {
                b[i] = (byte)ch[i];
            }

            return b;
        }
        #endregion

    }
}
