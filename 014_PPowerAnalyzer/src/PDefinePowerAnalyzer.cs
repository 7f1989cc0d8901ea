/*
 * Describes the plugin to the host through MEF. The class is exported under the definition
 * contract with a Name metadata entry. The host reads its fixed resource IDs, assembly file name,
 * supported device names and device-to-icon map through getters, and only Valid can be changed
 * from outside. The two resource methods look names up in the assembly's generated resource class,
 * so each resource ID property can be resolved by passing it back into GetResourceString or
 * GetResourceObject.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Text;
using System.Drawing;
using PPowerAnalyzer.Properties;

namespace PPowerAnalyzer
{
    /// <summary>
    /// InheritedExport also exports any class derived from this one under the same contract, and
    /// the Name metadata lets the host tell this definition apart from those of other plugins.
    /// </summary>
    [InheritedExport(typeof(PluginContract.IPDefine))]
    [ExportMetadata("Name", "PowerAnalyzer")]
    public class PDefinePowerAnalyzer : PluginContract.IPDefine 
    {
        /// <summary>
        /// プラグインを登録するかどうか
        /// </summary>
        private bool mValid = true;
        /// <summary>
        /// プラグインを登録するかどうか
        /// </summary>
        public bool Valid
        {
            get { return mValid; }
            // Starts true; the public setter is the only way the flag changes after construction.
            set { mValid = value; }
        }

        /// <summary>
        /// プラグイン本体のアセンブリ
        /// </summary>
        private string mAssembly = "PPowerAnalyzer.dll";
        /// <summary>
        /// プラグイン本体のアセンブリ
        /// </summary>
        public string Assembly
        {
            get { return mAssembly; }
        }

        /// <summary>
        /// プラグイン名をあらわすリソースID
        /// </summary>
        private string mResourceID_Name = "Txt_Plugin_Name";
        /// <summary>
        /// プラグイン名をあらわすリソースID
        /// </summary>
        public string ResourceID_Name
        {
            get { return mResourceID_Name; }
        }

        /// <summary>
        /// データ種別をあらわすリソースID
        /// </summary>
        private string mResourceID_DataType = "Txt_Plugin_DataType";
        /// <summary>
        /// データ種別をあらわすリソースID
        /// </summary>
        public string ResourceID_DataType
        {
            get { return mResourceID_DataType; }
        }

        /// <summary>
        /// 計測器分類をあらわすリソースID
        /// </summary>
        private string mResourceID_Instrument = "";
        /// <summary>
        /// 計測器分類をあらわすリソースID
        /// </summary>
        public string ResourceID_Instrument
        {
            get { return mResourceID_Instrument; }
        }

        /// <summary>
        /// プラグインのアイコン画像をあらわすリソースID
        /// </summary>
        private string mResourceID_PluginIcon = "CSV_ICON";
        /// <summary>
        /// プラグインのアイコン画像をあらわすリソースID
        /// </summary>
        public string ResourceID_PluginIcon
        {
            get { return mResourceID_PluginIcon; }
        }

        /// <summary>
        /// デバイスのアイコン画像をあらわすリソースID
        /// </summary>
        private string mResourceID_DeviceIcon = "PW3390";
        /// <summary>
        /// デバイスのアイコン画像をあらわすリソースID
        /// </summary>
        public string ResourceID_DeviceIcon
        {
            get { return mResourceID_DeviceIcon; }
        }

        /// <summary>
        /// ヘルプファイル名 拡張子不要
        /// </summary>
        private string mResourceID_HelpFileDispName = "";
        /// <summary>
        /// ヘルプファイル名をあらわすリソースID
        /// </summary>
        public string ResourceID_HelpFileDispName
        {
            get { return mResourceID_HelpFileDispName; }
        }
        /// <summary>
        /// サポートデバイスをあらわすリスト
        /// </summary>
        private List<string> mSupportDeviceName = new List<string> { "PW3390", "3390", "PW6001", "PW8001", "PW4001", "PW3335", "PW3336", "PW3337" };
        /// <summary>
        /// サポートデバイスをあらわすリスト
        /// </summary>
        public List<string> SupportDeviceName
        {
            // The getter returns the field itself, so a caller that adds or removes a name changes
            // what this instance reports from then on.
            get { return mSupportDeviceName; }
        }

        /// <summary>
        /// Keys match the supported-name list one for one, so every supported name has an icon; the
        /// last three keys share one icon resource, so replacing that resource changes all three.
        /// </summary>
        private Dictionary<string, Icon> mMapDeviceNameIcon = new Dictionary<string, Icon>() {
            {"PW3390" , Resources.PW3390},
            {"3390"   , Resources._3390},
            {"PW6001" , Resources.PW6001},
            {"PW8001" , Resources.PW8001},
            {"PW4001" , Resources.PW4001},
            {"PW3335" , Resources.PW3335},
            {"PW3336" , Resources.PW3335},
            {"PW3337" , Resources.PW3335}
        };
        public Dictionary<string, Icon> MapDeviceNameIcon
        {
            // Returns the live dictionary, so edits by a caller persist for the life of this
            // instance.
            get { return mMapDeviceNameIcon; }
        }
        /// <summary>
        /// Starts empty, and nothing in this class fills it; anything a caller adds through the
        /// getter stays here.
        /// </summary>
        private Dictionary<string, string> mPlaginSpecificData = new Dictionary<string, string>();
        public Dictionary<string, string> PluginSpecificData
        {
            get { return mPlaginSpecificData; }
        }
        /// <summary>
        ///  文字列リソースを取得する
        /// </summary>
        /// <param name="ID">文字列リソースのID</param>
        /// <returns>文字列リソースの内容</returns>
        public string GetResourceString(string ID)
        {
            // ResourceManager resolves the name against the current UI culture, so the text
            // follows the interface language; an ID with no matching resource yields null rather
            // than an exception.
            return Resources.ResourceManager.GetString(ID);
        }
        /// <summary>
        /// リソースオブジェクトを取得する
        /// </summary>
        /// <param name="ID">リソースのID</param>
        /// <returns>リソースのオブジェクトデータ</returns>
        public object GetResourceObject(string ID)
        {
            // Used for non-string resources such as icons; as with strings, an unknown ID gives
            // null.
            return Resources.ResourceManager.GetObject(ID);
        }
    }
}
