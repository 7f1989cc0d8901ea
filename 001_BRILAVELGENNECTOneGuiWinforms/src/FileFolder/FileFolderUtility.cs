using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.FileFolder
{
    /// <summary>
    /// File and folder helpers of the GUI.
    /// </summary>
    public static class FileFolderUtility
    {
        /// <summary>
        /// Opens the folder holding the given file (or the given folder) in the file manager,
        /// with the item selected where the platform allows it.
        /// </summary>
        public static void OpenFolderAndSelectFileOrFolder(string path)
        {
            try
            {
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    Process.Start("explorer.exe", "/select,\"" + path + "\"");
                }
                else
                {
                    string folder = Directory.Exists(path) ? path : Path.GetDirectoryName(path);
                    Process.Start("xdg-open", "\"" + folder + "\"");
                }
            }
            catch (Win32Exception)
            {
                // no file manager to start
            }
        }
    }
}
