/*
 * Defines receive-mode flag values. Every flag other than recvDisabled and recvStreamData is a
 * single bit, so they can be combined with bitwise OR; recvUserData | recvAlphaData is 6.
 * recvStreamData sets two bits, 1<<24 and 1<<16, giving 16842752.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {

        public static int recvDisabled = 0;
        public static int recvKeyData = 1;
        public static int recvUserData = 2;
        public static int recvAlphaData = 4;
        public static int recvMultiDigitData = 8;
        public static int recvQuestionData = 16;
        public static int recvPresenterData = 32;
        public static int recvStreamData =(1 << 24) + (1 << 16);
        public static int recvTestData = (1 << 25);
        public static int recvMultiDigitTestData = (1 << 7);
        public static int recvSingleDigitTestData = (1 << 8);
        public static int recvSpecialUserDataAck = (1 << 9);

        public static int NXT_TEST_QUESTION_ENABLED = 130;
        public static int NXT_TEST_FORCE_SEND = 147;

    }




}
