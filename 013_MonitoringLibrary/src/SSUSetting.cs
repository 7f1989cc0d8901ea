using System.IO;
using System.Windows.Forms;
using Brilavel.SmartSite.MainObject;
using MonitoringLibrary.XController;

namespace MonitoringLibrary
{
    using System;

    /// <summary>
    /// Settings shared by the system manager and the real time logging controller.
    /// </summary>
    public class SSUSetting
    {
        readonly static object locker = new object();

        /// <summary>
        /// Static and settable from anywhere, so it stays null until a caller assigns it.
        /// </summary>
        public static ClassSystemManager SystemManager { get; set; }

        public static RealTimeLoggingMainController RTLoggingMainController { get; set; }

        public static string CommonAppDataPath
        {
            get
            {
                return GetFileSystemPath(Environment.SpecialFolder.CommonApplicationData);
            }
        }

        public static string UserAppDataPath
        {
            get
            {
                return GetFileSystemPath(Environment.SpecialFolder.ApplicationData);
            }
        }

        public static string LocalUserAppDataPath
        {
            get
            {
                return GetFileSystemPath(Environment.SpecialFolder.LocalApplicationData);
            }
        }

        private static string GetFileSystemPath(Environment.SpecialFolder folder)
        {
            // Unlike GennectSettings, the company name is upper-cased, so the two classes can
            // return different folders for the same special folder.
            string common_path = string.Format("{0}\\{1}\\{2}", Environment.GetFolderPath(folder), Application.CompanyName.ToUpperInvariant(), Application.ProductName);

            // Serializes the check-and-create so that concurrent first reads do not compete to
            // create the same directory.
            lock (locker)
            {
                if (!Directory.Exists(common_path))
                {
                    Directory.CreateDirectory(common_path);
                }
            }

            return common_path;
        }
    }
}
