using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Brilavel.SmartSite.Lib
{
    /// <summary>
    /// Application-wide state and helpers: the application folder, the main form, message boxes,
    /// the log, XML settings files and the simulation switch. Marked as a standard module so that
    /// Visual Basic callers importing the namespace reach its members unqualified.
    /// </summary>
    [StandardModule]
    public static class ModuleSystem
    {
        public delegate void Delegate_ArgumentIsNothing();

        /// <summary>Module type of the virtual calculation module.</summary>
        public const int ModuleIDVirtualCalc = 102;

        private static string g_ApplicationName = Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName);
        private static Form g_MainForm;
        private static Thread g_MainThread;
        private static bool g_SIMULATION = false;

        /// <summary>Set when the main form closes because Windows shuts down.</summary>
        public static bool ExitByWindowsShutDown = false;

        /// <summary>
        /// The application folder, ending with a separator, so file names can be appended
        /// directly.
        /// </summary>
        public static string AppPathYen
        {
            get
            {
                string p = AppDomain.CurrentDomain.BaseDirectory;
                if (!p.EndsWith(Path.DirectorySeparatorChar.ToString()) && !p.EndsWith("\\"))
                    p += Path.DirectorySeparatorChar;
                return p;
            }
        }

        public static string ApplicationName
        {
            get { return g_ApplicationName; }
        }

        public static void SetApplicationName(string name)
        {
            g_ApplicationName = name;
        }

        public static void SetMainFormAndMainThread(Form mainForm)
        {
            g_MainForm = mainForm;
            g_MainThread = Thread.CurrentThread;
        }

        public static Form MainForm
        {
            get { return g_MainForm; }
        }

        public static bool SIMULATION
        {
            get { return g_SIMULATION; }
        }

        public static void SetSIMULATION(bool value)
        {
            g_SIMULATION = value;
        }

        /// <summary>
        /// A message box titled with the application name. Called from another thread, it is
        /// shown on the main form's thread.
        /// </summary>
        public static MsgBoxResult AppMsgBox(string prompt, MsgBoxStyle style = MsgBoxStyle.OkOnly)
        {
            if (g_MainForm != null && !g_MainForm.IsDisposed && g_MainForm.IsHandleCreated
                && g_MainThread != null && Thread.CurrentThread != g_MainThread)
            {
                return (MsgBoxResult)g_MainForm.Invoke(new Func<MsgBoxResult>(() => Interaction.MsgBox(prompt, style, g_ApplicationName)));
            }
            return Interaction.MsgBox(prompt, style, g_ApplicationName);
        }

        /// <summary>
        /// Writes obj to fileName as XML. On failure the error is logged, shown when ShowError
        /// is set, and False returned.
        /// </summary>
        public static bool ObjectSerialize(string fileName, object obj, bool ShowError)
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(obj.GetType());
                using (StreamWriter sw = new StreamWriter(fileName, false, new UTF8Encoding(false)))
                {
                    serializer.Serialize(sw, obj);
                }
                return true;
            }
            catch (Exception ex)
            {
                ClassLog.OutLog("ObjectSerialize: " + fileName + ": " + ex.Message, ClassLog.MSGLVL_RESULT_ERR);
                if (ShowError)
                    AppMsgBox(fileName + Environment.NewLine + ex.Message, MsgBoxStyle.Exclamation);
                return false;
            }
        }

        /// <summary>
        /// Reads an object of type t from the XML file. A file held open by another process is
        /// retried up to RetryCount times; other errors are thrown to the caller.
        /// </summary>
        public static object ObjectDeserialize(string fileName, Type t, int RetryCount = 1)
        {
            XmlSerializer serializer = new XmlSerializer(t);
            for (int i = 1; ; i++)
            {
                try
                {
                    using (FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        return serializer.Deserialize(fs);
                    }
                }
                catch (IOException) when (i < RetryCount && File.Exists(fileName))
                {
                    Thread.Sleep(100);
                }
            }
        }

        /// <summary>A deep copy of a [Serializable] object.</summary>
        public static object CloneSerializableObject(object obj)
        {
            if (obj == null) return null;
            BinaryFormatter bf = new BinaryFormatter();
            using (MemoryStream ms = new MemoryStream())
            {
                bf.Serialize(ms, obj);
                ms.Position = 0;
                return bf.Deserialize(ms);
            }
        }

        /// <summary>
        /// Reads one value of an INI file (Shift_JIS, as the older versions wrote it). Returns
        /// defaultValue when the file, the section or the key is missing.
        /// </summary>
        public static string ReadIniFile(string fileName, string section, string key, string defaultValue)
        {
            if (!File.Exists(fileName)) return defaultValue;
            bool inSection = false;
            foreach (string raw in File.ReadAllLines(fileName, Encoding.GetEncoding("shift_jis")))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith(";")) continue;
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    continue;
                }
                if (!inSection) continue;
                int eq = line.IndexOf('=');
                if (eq < 0) continue;
                if (string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    string value = line.Substring(eq + 1).Trim();
                    if (value.Length >= 2 && value.StartsWith("\"") && value.EndsWith("\""))
                        value = value.Substring(1, value.Length - 2);
                    return value;
                }
            }
            return defaultValue;
        }

        public static void LogException(string message)
        {
            ClassLog.OutLog(message, ClassLog.MSGLVL_RESULT_ERR);
        }

        /// <summary>
        /// True when name can be used as a folder name. Otherwise False, with a message when
        /// ShowMessage is set.
        /// </summary>
        public static bool CheckFolderString(string name, bool ShowMessage)
        {
            bool ok = !string.IsNullOrEmpty(name) && name.Trim() == name && !name.EndsWith(".")
                && name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 && name.IndexOfAny(new char[] { '\\', '/', ':', '*', '?', '"', '<', '>', '|' }) < 0;
            if (!ok && ShowMessage)
                AppMsgBox("\\ / : * ? \" < > |", MsgBoxStyle.Exclamation);
            return ok;
        }

        /// <summary>
        /// The application log, one line per entry with date and level, in the application
        /// folder under the application name.
        /// </summary>
        public static class ClassLog
        {
            public enum LogLevel
            {
                Low = 0,
                Middle = 300,
                High = 600,
                VeryHigh = 900,
            }

            public const int MSGLVL_RESULT_ERR = 900;

            private static readonly object LogLock = new object();

            /// <summary>Written as the first line whenever the log is cleared.</summary>
            public static string FileHeader = string.Empty;

            public static string LogFileName
            {
                get { return AppPathYen + g_ApplicationName + ".log"; }
            }

            public static void ClearLog()
            {
                lock (LogLock)
                {
                    try
                    {
                        File.WriteAllText(LogFileName, string.IsNullOrEmpty(FileHeader) ? string.Empty : FileHeader + Environment.NewLine, Encoding.UTF8);
                    }
                    catch (Exception)
                    {
                    }
                }
            }

            public static void OutLog(string message, int level)
            {
                lock (LogLock)
                {
                    try
                    {
                        File.AppendAllText(LogFileName, DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + "\t" + level + "\t" + message + Environment.NewLine, Encoding.UTF8);
                    }
                    catch (Exception)
                    {
                    }
                }
            }

            public static void OutLog(string message, LogLevel level)
            {
                OutLog(message, (int)level);
            }
        }
    }
}
