/*
 * Declares the option sets that the test-frame builders pack into bytes 9 and 10. StudentIDMode,
 * ResultsMode, TestStartMode, UserIDInput and VersionInput each use values 0 to 3, so each fits a
 * two-bit field once shifted into place; for example, TestStartMode.StartNew times 64 gives 128,
 * filling bits 7-6. AdvReceiverModes holds byte-sized codes instead, with None as 0.
 */
namespace DalveRix
{
    public partial class HIDDevice
    {
        public enum StudentIDMode
        {
            NoStudentID = 0,
            AlwaysPrompt = 1,
            ClearAndPrompt = 2,
            PromptOnBlank = 3
        }

        public enum ResultsMode
        {
            NoResults = 0,
            ResultsNoPrompt = 1,
            ResultsPrompt = 2,
            RESERVED = 3
        }

        public enum TestStartMode
        {
            Resume = 0,
            Resend = 1,
            StartNew = 2,
            Ineligible = 3
        }

        public enum UserIDInput
        {
            RESERVED = 0,
            RESERVED2 = 1,
            Alpha = 2,
            Numeric = 3
        }

        public enum VersionInput
        {
            Numeric = 0,
            Alpha = 1,
            RESERVED = 2,
            RESERVED2 = 3
        }


        public enum AdvReceiverModes
        {
            None = 0,
            StudentID = 144,
            TestMode = 118,
            Essay = 134,
            Equation = 133,
            Fraction = 121,
            TrueFalse = 140,
            PriorityRankNumeric = 138,
            PriorityRankAlpha = 139,
            Numeric = 120,
            MultiRespNumeric = 138,
            MultiRespAlpha = 137,
            SingleNumeric = 142,
            SingleAlpha = 143,
            SingleBasicMode = 107,
            Alpha=97
        }

    }
}
