/*
 * Gives JSON-backed setting classes a storage location derived from their type. The constructor
 * sets a file name, a folder and a full path under the user's roaming application-data folder, and
 * so does any deserializing hook that calls Initialize. Subclasses implement Save and Load against
 * FullPath. The nested class builds per-user, machine-wide and local folder paths from a special
 * folder, the application's company name in upper case and its product name. It creates the folder
 * on each access if the folder is absent.
 */
using BRILAVEL.GENNECT.One.Common.Setting;
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Setting
{
    /// <summary>
    /// Jsonで設定を保存する
    /// </summary>
    [DataContractAttribute()]
    public abstract class TimeSeriesSettingBase
    {
        /// <summary>
        /// 保存名
        /// </summary>
        [IgnoreDataMember()]
        public string FileName { get; set; } = string.Empty;

        /// <summary>
        /// 保存先のフォルダーパス
        /// </summary>
        [IgnoreDataMember()]
        public string Dir { get; set; } = string.Empty;

        /// <summary>
        /// 保存先のフルパス
        /// </summary>
        [IgnoreDataMember()]
        public string FullPath { get; set; } = string.Empty;

        /// <summary>
        /// 設定クラスの情報
        /// </summary>
        /// <param name="type">設定クラスのタイプ</param>
        protected TimeSeriesSettingBase(Type type) { Initialize(type); }

        /// <summary>
        /// 設定クラスの初期化（DeserializeのOnDeserializingで通る必要がある）
        /// </summary>
        /// <param name="type">設定クラスのタイプ</param>
        protected void Initialize(Type type)
        {
            FileName = GetFileName(type);
            // The property is evaluated on every call, so each Initialize also creates the folder
            // when it is missing.
            Dir = TimeSereisSettings.UserAppDataPath;//Users/xxx/AppData/Roaming側
            // These members are ignored by the data contract and exist only through this method,
            // so both the constructor and deserialization must call it.
            FullPath = Path.Combine(Dir, FileName);
        }

        /// <summary>
        /// 保存データのファイル名を取得
        /// </summary>
        /// <param name="type">設定クラスのタイプ</param>
        /// <returns>保存ファイル名</returns>
        private string GetFileName(Type type)
        {
            // The name depends only on the type's simple name; for example, LoggingUserSetting
            // gives JsonLoggingUserSetting.json.
            return string.Format("Json{0}.json", type.Name);
        }

        /// <summary>
        /// 設定を保存
        /// </summary>
        public abstract void Save();

        /// <summary>
        /// 設定を読み込み
        /// </summary>
        /// <returns>ロードした設定</returns>
        protected abstract TimeSeriesSettingBase Load();

        /// <summary>
        /// タイムシリーズアプリケーションの設定
        /// </summary>
        public class TimeSereisSettings
        {
            /// <summary>
            /// C:\ProgramData\BRILAVEL\TimeSeriesSetting
            /// ※アクセス権限がない場合は上記領域を直接参照するとアクセス拒否エラーが発生します。
            /// ※システム設定用の領域なので設定ファイルは置いても良いが、設定のロード、セーブは管理者権限でアプリケーションを起動させるか、
            /// 本パスを参照しないように変更してください。
            /// </summary>
            public static string CommonAppDataPath { get { return GetFileSystemPath(Environment.SpecialFolder.CommonApplicationData); } }

            /// <summary>
            /// C:\Users\(ユーザ\)AppData\Roaming\BRILAVEL\TimeSeriesSetting<br/>
            /// ※%APPDATA%
            /// </summary>
            public static string UserAppDataPath { get { return GetFileSystemPath(Environment.SpecialFolder.ApplicationData); } }

            /// <summary>
            /// C:\Users\(ユーザ\)AppData\Local\BRILAVEL\TimeSeriesSetting<br/>
            /// ※%LOCALAPPDATA%
            /// </summary>
            public static string LocalUserAppDataPath { get { return GetFileSystemPath(Environment.SpecialFolder.LocalApplicationData); } }

            /// <summary>
            /// ファイル・システムのパスを取得する
            /// </summary>
            /// <param name="folder"></param>
            /// <returns></returns>
            private static string GetFileSystemPath(Environment.SpecialFolder folder)
            {
                var path = string.Format(@"{0}\{1}\{2}", Environment.GetFolderPath(folder), Application.CompanyName.ToUpperInvariant(), Application.ProductName);
                // All three path properties share this lock, so the existence check and the
                // creation run as one step among threads.
                lock (LOCKER)
                {
                    if (!Directory.Exists(path))
                    {
                        Directory.CreateDirectory(path);
                    }
                }
                return path;
            }

            readonly static object LOCKER = new object();
        }
    }
}
