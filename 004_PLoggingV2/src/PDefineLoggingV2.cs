/*
 * Describes the logging_v2 plugin to a MEF host as an IPDefine export. The properties hand out
 * resource key names for the display name, the data type and the plugin icon, and the host turns
 * those keys into text or images through GetResourceString and GetResourceObject, which read this
 * assembly's embedded resources. Every value comes from a field initializer, and only Valid has a
 * setter. The list and dictionary getters return the stored instances, so anything a caller adds
 * to them changes this object.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Drawing;
using System.Text;


namespace PLoggingV2
{
    /// <summary>
    /// プラグイン定義メタデータビュー
    /// </summary>
    [InheritedExport(typeof(PluginContract.IPDefine))]
    [ExportMetadata("Name", "logging_v2")]
    public class PDefineLoggingV2 : PluginContract.IPDefine
    {
        /// <summary>
        /// 有効・無効
        /// </summary>
        public bool Valid
        {
            // Starts as true from the field initializer. The host can switch it off at run time.
            get { return mValid; }
            set { mValid = value; }
        }
        /// <summary>
        /// アセンブリ名  ※プラグインコンテナからのロード時に設定する
        /// </summary>
        public string Assembly
        {
            get { return mAssembly; }
        }

        /// <summary>
        /// プラグイン表示名(リソースファイルのキー名)
        /// </summary>
        public string ResourceID_Name
        {
            get { return mResourceID_Name; }
        }
        /// <summary>
        /// データ種別表示名(リソースファイルのキー名)
        /// </summary>
        public string ResourceID_DataType
        {
            get { return mResourceID_DataType; }
        }
        /// <summary>
        /// 機器名称取得リソースキー ※プラグインが個別取得するための機能
        /// </summary>
        public string ResourceID_Instrument
        {
            get { return mResourceID_Instrument; }
        }
        /// <summary>
        /// プラグインアイコンリソースキー
        /// </summary>
        public string ResourceID_PluginIcon
        {
            get { return mResourceID_PluginIcon; }
        }
        /// <summary>
        /// 機器別アイコンリソースキー(機能からリクエストを受けた場合に返すアイコン)
        /// </summary>
        public string ResourceID_DeviceIcon
        {
            get { return mResourceID_DeviceIcon; }
        }
        /// <summary>
        /// ヘルプドキュメント表示名(リソースファイルのキー名、(Viewerで自機能が実行したときに利用))
        /// </summary>
        public string ResourceID_HelpFileDispName
        {
            get { return mResourceID_HelpFileDispName; }
        }

        /// <summary>
        /// サポート機器名リスト(リソースファイルのキー名)
        /// </summary>
        public List<string> SupportDeviceName
        {
            // Returns the field itself, which starts empty; nothing in this class adds names to
            // it.
            get { return mSupportDeviceName;} 
        }

        /// <summary>
        /// Returns the stored dictionary, which starts empty. Entries added by a caller stay
        /// visible to every later caller of this instance.
        /// </summary>
        public Dictionary<string, Icon> MapDeviceNameIcon
        {
            get { return mMapDeviceNameIcon; }
        }

        /// <summary>
        /// プラグイン独自データ渡しディクショナリ
        /// </summary>
        public Dictionary<string, string> PluginSpecificData
        {
            // Same live-instance behaviour as the other collections: the dictionary starts empty
            // and this class never fills it.
            get { return mPluginSpecificData; }
        }

        /// <summary>
        /// Looks the key up with the current UI culture, because no culture is passed.
        /// ResourceManager returns null when the key is missing, so an empty ID from one of the
        /// properties above yields no text.
        /// </summary>
        public string GetResourceString(string ID)
        {
            return Properties.Resources.ResourceManager.GetString(ID);
        }
        /// <summary>
        /// Returns the untyped resource, so callers must cast it. For example,
        /// "home_function_logging" from ResourceID_PluginIcon comes back as the System.Drawing.Icon
        /// stored in the resources.
        /// </summary>
        public object GetResourceObject(string ID)
        {
            return Properties.Resources.ResourceManager.GetObject(ID);
        }

        /// <summary>
        /// 有効・無効
        /// </summary>
        private bool mValid = true;
        /// <summary>
        /// アセンブリ名   ※プラグインコンテナからのロード時に設定する
        /// </summary>
        private string mAssembly = "PLoggingV2.dll";

        /// <summary>
        /// プラグイン表示名(リソースファイルのキー名)
        /// </summary>
        private string mResourceID_Name = "Txt_Plugin_Name";
        /// <summary>
        /// データ種別表示名(リソースファイルのキー名)
        /// </summary>
        private string mResourceID_DataType = "Txt_Plugin_DataType";
        /// <summary>
        /// 機器名称取得リソースキー ※プラグインが個別取得するための機能
        /// </summary>
        private string mResourceID_Instrument = "";
        /// <summary>
        /// プラグインアイコンリソースキー
        /// </summary>
        private string mResourceID_PluginIcon = "home_function_logging";
        /// <summary>
        /// 機器別アイコンリソースキー(機能からリクエストを受けた場合に返すアイコン)
        /// </summary>
        private string mResourceID_DeviceIcon = "";
        /// <summary>
        /// ヘルプドキュメント表示名(リソースファイルのキー名、(Viewerで自機能が実行したときに利用))
        /// </summary>
        private string mResourceID_HelpFileDispName = "";


        /// <summary>
        /// Created once per instance and never reassigned, so callers holding the reference always
        /// see the same list.
        /// </summary>
        private List<string> mSupportDeviceName = new List<string>();
        private Dictionary<string, Icon> mMapDeviceNameIcon = new Dictionary<string, System.Drawing.Icon>();

        /// <summary>
        /// プラグイン独自データ渡しディクショナリ
        /// </summary>
        private Dictionary<string, string> mPluginSpecificData = new Dictionary<string, string>();
    }
}
