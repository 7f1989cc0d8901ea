using System;
using System.Windows.Forms;

namespace MonitoringLibrary
{
    using Properties;
    using XController;
    using XViews;


    internal static class Program
    {
        /// <summary>
        /// The main entry point.
        /// </summary>
        [STAThread]
        private static void Main()
        {
            // Visual styles and the text rendering default must be set before the first form is
            // created, or the calls have no effect.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Blocks on the message loop until DetailSettingFrm closes.
            Application.Run(new DetailSettingFrm());
        }
    }
}
