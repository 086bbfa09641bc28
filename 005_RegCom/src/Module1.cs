using System;
using Microsoft.VisualBasic;

namespace RegCom
{
    internal static class Module1
    {
        [STAThread]
        public static void Main()
        {
            VallaNor.RegisterAddIn a;
            a = new VallaNor.RegisterAddIn();
            // An uncaught exception from any step ends Main, so later settings are never written.
            a.RegisterTP();
            a.AddLoadBehavior();
            a.AddAlwaysLoadedSetting();
            a = null;
        }
    }
}
