using System;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace Brilavel.SmartSite.Lib
{
    /// <summary>Calls into the operating system.</summary>
    public static class DLLDeclare
    {
        [DllImport("shell32.dll", CharSet = CharSet.Auto, EntryPoint = "ShellExecute")]
        private static extern IntPtr ShellExecuteW(IntPtr hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, int nShowCmd);

        /// <summary>
        /// Opens a file with the program registered for it. On Linux the desktop's opener
        /// (xdg-open) does it. Returns a value above 32 on success, as the shell does.
        /// </summary>
        public static int ShellExecute(int hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, int nShowCmd)
        {
            if (Environment.OSVersion.Platform == PlatformID.Unix || Environment.OSVersion.Platform == PlatformID.MacOSX)
            {
                Process.Start("xdg-open", "\"" + lpFile + "\"");
                return 33;
            }
            return ShellExecuteW(new IntPtr(hwnd), lpOperation, lpFile, lpParameters, lpDirectory, nShowCmd).ToInt32();
        }
    }
}
