using System.IO;
using System.Windows.Forms;

namespace MonitoringLibrary
{
    using System;

    /// <summary>
    /// for CommonAppDataPath
    /// </summary>
    public class GennectSettings
    {
        readonly static object locker = new object();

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

        /// <summary>
        /// Creates the folder on every read when it is missing, so callers can write into the
        /// returned path at once.
        /// </summary>
        private static string GetFileSystemPath(Environment.SpecialFolder folder)
        {
            // Path is the special folder followed by the company and product names, for example
            // C:\ProgramData\Company\Product.
            string common_path = Path.Combine(Environment.GetFolderPath(folder), Application.CompanyName, Application.ProductName);

            // The lock stops two threads from racing on the existence check; CreateDirectory also
            // succeeds if the folder is already there.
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
