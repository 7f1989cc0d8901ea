/*
 * Answers questions about the machine and environment. It grants folder permissions, reports free
 * space on the drive holding the data folder, and classifies host name text. It also loads images
 * without keeping the file open, describes the OS, and produces identifiers.
 * GetAvailableDiskSpaceMB and GetAppUuid get their paths from CommonHeaderUtility, which creates
 * those folders if they are missing. GetAppUuid falls back to GetOsSerial when its file cannot be
 * read or written.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Security.AccessControl;
using System.Security.Principal;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary>
    /// GENNECT One の共通処理（OS・ディスク・ホスト名など）
    /// </summary>
    public static class GennectOneUtility
    {
        /// <summary>
        /// フォルダに Everyone のフルコントロールを与えます（Windows のみ。他の OS では何もしません）。
        /// </summary>
        public static bool SetFullControl2Directory(string directory)
        {
            if (!Directory.Exists(directory))
            {
                return false;
            }
            // On platforms other than Windows NT the call reports success without changing
            // anything.
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
            {
                return true;
            }
            try
            {
                var info = new DirectoryInfo(directory);
                DirectorySecurity security = info.GetAccessControl();
                var everyone = new SecurityIdentifier(WellKnownSidType.WorldSid, null);
                // The world SID is the Everyone group. The inherit flags make the rule apply to
                // subfolders and files inside the folder as well as to the folder itself.
                security.AddAccessRule(new FileSystemAccessRule(everyone, FileSystemRights.FullControl,
                    InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit,
                    PropagationFlags.None, AccessControlType.Allow));
                info.SetAccessControl(security);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// データフォルダのあるドライブの空き容量（MB）
        /// </summary>
        public static bool GetAvailableDiskSpaceMB(out double availableSpaceMB)
        {
            availableSpaceMB = 0;
            try
            {
                string dir = CommonHeaderUtility.GetProgramFilesCommonDir();
                string root = Path.GetPathRoot(Path.GetFullPath(dir));
                DriveInfo best = null;
                // Linux では各マウントポイントがドライブになるため、パスを含む最も長いものを使います。
                foreach (var d in DriveInfo.GetDrives())
                {
                    if (!d.IsReady) continue;
                    string name = d.RootDirectory.FullName;
                    // The longest matching root wins. For data under /home/user with ready drives
                    // "/" and "/home", "/home" is chosen.
                    if (Path.GetFullPath(dir).StartsWith(name, StringComparison.OrdinalIgnoreCase) &&
                        (best == null || name.Length > best.RootDirectory.FullName.Length))
                    {
                        best = d;
                    }
                }
                if (best == null)
                {
                    // If no ready drive matched, the drive is taken from the path root instead.
                    best = new DriveInfo(root);
                }
                // Bytes are divided by 1024 twice, so 10737418240 bytes give 10240.
                availableSpaceMB = best.AvailableFreeSpace / 1024.0 / 1024.0;
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// ホスト名の種類: 1 = IPv4, 2 = IPv6, 3 = ホスト名, 0 = 空, -1 = 不正なアドレス, -2 = 不正なホスト名
        /// </summary>
        public static int GetHostNameType(string hostName)
        {
            if (string.IsNullOrWhiteSpace(hostName))
            {
                return 0;
            }
            string text = hostName.Trim();
            IPAddress address;
            bool looksLikeV4 = System.Text.RegularExpressions.Regex.IsMatch(text, @"^[0-9.]+$");
            if (looksLikeV4)
            {
                string[] parts = text.Split('.');
                if (parts.Length == 4 && IPAddress.TryParse(text, out address))
                {
                    return 1;
                }
                return -1;
            }
            // Any colon means IPv6 is expected, so text such as host:8080 gives -1 rather than
            // being treated as a host name.
            if (text.Contains(":"))
            {
                if (IPAddress.TryParse(text, out address) && address.AddressFamily == AddressFamily.InterNetworkV6)
                {
                    return 2;
                }
                return -1;
            }
            // Remaining text counts as a host name only if Uri accepts it as a DNS name, for
            // example server-01.local gives 3.
            if (Uri.CheckHostName(text) == UriHostNameType.Dns)
            {
                return 3;
            }
            return -2;
        }

        /// <summary>
        /// ファイルから画像を読み込みます（ファイルをロックしないようにコピーします）。
        /// </summary>
        public static Image CreateImage(string filePath)
        {
            if (!File.Exists(filePath))
            {
                return null;
            }
            // ReadWrite sharing lets the file open while another process has it open for writing.
            using (var fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var img = Image.FromStream(fs))
            {
                // An image made from a stream needs that stream kept open, so a copy is returned.
                // The copy stays valid after both the stream and the original are disposed, and
                // the file is left unlocked.
                return new Bitmap(img);
            }
        }

        /// <summary> OS のバージョン </summary>
        public static string GetOsVersion()
        {
            return Environment.OSVersion.VersionString;
        }

        /// <summary> OS の種類 </summary>
        public static string GetOsType()
        {
            // Gives text such as "Win32NT-64".
            return Environment.OSVersion.Platform.ToString() + (Environment.Is64BitOperatingSystem ? "-64" : "-32");
        }

        /// <summary> OS の言語 </summary>
        public static string GetOsCulture()
        {
            // This is the UI language the OS was installed with, not the current user's choice.
            return CultureInfo.InstalledUICulture.Name;
        }

        /// <summary>
        /// この PC を表す識別子（マシン名とユーザー名から作る UUID）
        /// </summary>
        public static string GetOsSerial()
        {
            using (var md5 = System.Security.Cryptography.MD5.Create())
            {
                // MD5 yields exactly the 16 bytes the Guid constructor needs. The same machine and
                // user name always give the same value, and another user on the same machine gets
                // a different one.
                byte[] hash = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Environment.MachineName + "/" + Environment.UserName));
                return new Guid(hash).ToString();
            }
        }

        /// <summary>
        /// アプリの UUID（初回に作り、設定フォルダに保存したもの）
        /// </summary>
        public static string GetAppUuid()
        {
            // Resolving the config folder creates it if missing. This call is outside the try, so
            // its exceptions reach the caller.
            string file = Path.Combine(CommonHeaderUtility.GetProgramFilesCommonDir(ProgramFilesCommonDirType.GENNECT_ONE_CONFIG), "app_uuid.txt");
            try
            {
                if (File.Exists(file))
                {
                    string text = File.ReadAllText(file).Trim();
                    Guid guid;
                    // A file whose content does not parse as a GUID is overwritten below with a
                    // new one.
                    if (Guid.TryParse(text, out guid))
                    {
                        return text;
                    }
                }
                string uuid = Guid.NewGuid().ToString();
                File.WriteAllText(file, uuid);
                return uuid;
            }
            catch (Exception)
            {
                // Any read or write failure returns the machine-and-user value instead, which
                // differs from a stored UUID.
                return GetOsSerial();
            }
        }

        /// <summary>
        /// 実行ファイルのフォルダ
        /// </summary>
        public static string GetExeDir()
        {
            // The entry assembly can be null, for example when called from unmanaged code, and
            // then this library's own location is used.
            var asm = Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly();
            return Path.GetDirectoryName(asm.Location);
        }
    }
}
