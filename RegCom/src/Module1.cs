/*
 * Registers the add-in by creating a VallaNor.RegisterAddIn and calling its three setup steps in
 * the order shown.
 */
using System;
using Microsoft.VisualBasic;

namespace RegCom
{
    internal static class Module1
    {
        /// <summary>
        /// The main thread runs in a COM single-threaded apartment.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            VallaNor.RegisterAddIn registration;
            registration = new VallaNor.RegisterAddIn();
            registration.RegisterTP();
            registration.AddLoadBehavior();
            registration.AddAlwaysLoadedSetting();
            registration = null;
        }
    }
}
