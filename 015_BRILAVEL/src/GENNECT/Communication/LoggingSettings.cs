/*
 * Stores logging settings as JSON in the user's application data folder. Load reads them back and
 * falls back to a new instance when the file is absent or unreadable, or deserializes to null.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Text;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// ロギングのユーザー設定(ファイルに保存)
    /// </summary>
    [DataContract]
    public class LoggingSettings
    {
        /// <summary>
        /// 停止時に計測器も止める
        /// </summary>
        [DataMember]
        public bool IsStopInstruments { get; set; }

        private static string SettingFilePath
        {
            get
            {
                // Resolves to ApplicationData\BRILAVEL\GENNECT\LoggingSettings.json for the
                // current user.
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    "BRILAVEL", "GENNECT", "LoggingSettings.json");
            }
        }

        public static bool IsSettingFileExist()
        {
            return File.Exists(SettingFilePath);
        }

        /// <summary>
        /// 設定を読み込む(無い・読めない場合は既定値)
        /// </summary>
        public static LoggingSettings Load()
        {
            try
            {
                if (IsSettingFileExist())
                {
                    // Errors from reading or parsing are swallowed, so a bad file gives defaults,
                    // with IsStopInstruments false, instead of an exception.
                    return CommonUtil.JsonDeserialize<LoggingSettings>(File.ReadAllText(SettingFilePath, Encoding.UTF8), Encoding.UTF8) ?? new LoggingSettings();
                }
            }
            catch (Exception)
            {
            }
            return new LoggingSettings();
        }
    }
}
