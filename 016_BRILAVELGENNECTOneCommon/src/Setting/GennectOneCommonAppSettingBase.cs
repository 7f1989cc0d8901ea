/*
 * Base for the JSON setting files. The constructor, or a subclass's deserialization hook, derives
 * the file name from the concrete type and places the file in the per-user settings folder. Each
 * subclass supplies its own SaveSetting and Load, and the path properties are never serialized.
 */
using System;
using System.IO;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Setting
{
    /// <summary>
    /// 設定ファイル（JSON）の基底クラス。ファイルはアプリケーションデータ配下の
    /// "BRILAVEL E.E. CORPORATION\GENNECT One\Json{型名}.json" です。
    /// </summary>
    [DataContract]
    public abstract class GennectOneCommonAppSettingBase
    {
        /// <summary> 会社名のフォルダ </summary>
        public const string CompanyDirName = "BRILAVEL E.E. CORPORATION";

        /// <summary> 製品名のフォルダ </summary>
        public const string ProductDirName = "GENNECT One";

        /// <summary>
        /// Excluded from serialization along with Dir and FullPath, so these must be rebuilt after
        /// reading a file.
        /// </summary>
        [IgnoreDataMember]
        public string FileName { get; set; } = string.Empty;

        [IgnoreDataMember]
        public string Dir { get; set; } = string.Empty;

        [IgnoreDataMember]
        public string FullPath { get; set; } = string.Empty;

        protected GennectOneCommonAppSettingBase(Type type)
        {
            Initialize(type);
        }

        /// <summary>
        /// 型名からファイル名とフォルダを決めます（フォルダは無ければ作ります）。
        /// </summary>
        protected void Initialize(Type type)
        {
            // For example, the type GennectOneCommonAppChannelSetting gives
            // "JsonGennectOneCommonAppChannelSetting.json".
            this.FileName = string.Format("Json{0}.json", type.Name);
            this.Dir = GetSettingDir();
            this.FullPath = Path.Combine(this.Dir, this.FileName);
        }

        /// <summary>
        /// ファイルのパスを指定します。
        /// </summary>
        protected void SetFileInfo(string fullPath)
        {
            // Dir and FileName are split from the given path, so all three properties stay
            // consistent with it.
            this.FullPath = fullPath;
            this.Dir = Path.GetDirectoryName(fullPath);
            this.FileName = Path.GetFileName(fullPath);
        }

        /// <summary>
        /// 設定フォルダ
        /// </summary>
        public static string GetSettingDir()
        {
            // The folder sits under the current user's roaming application data folder.
            string dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), CompanyDirName, ProductDirName);
            try
            {
                // Creation errors are swallowed and the path is returned anyway, so any failure
                // surfaces only when a later read or write touches the folder.
                if (!Directory.Exists(dir))
                {
                    Directory.CreateDirectory(dir);
                }
            }
            catch
            {
            }
            return dir;
        }

        /// <summary>
        /// 設定をファイルに保存します。
        /// </summary>
        public abstract void SaveSetting();

        /// <summary>
        /// 設定をファイルから読み込みます（無い・読めない場合は null）。
        /// </summary>
        protected abstract GennectOneCommonAppSettingBase Load();
    }
}
