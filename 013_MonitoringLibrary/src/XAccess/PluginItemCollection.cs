/*
 * Holds six string-keyed dictionaries of plugin entries, one for each category: define, import,
 * viewer, device setting, setting and export. Each dictionary starts empty, and its setter
 * replaces it whole. PluginItem pairs a plugin name, an icon and a display name, and uses a blank
 * icon resource whenever no icon is given.
 */
using System;
using System.Collections.Generic;
using PluginContract;
using System.Drawing;
using MonitoringLibrary.Properties;

namespace MonitoringLibrary.XAccess
{
    public class PluginItemCollection
    {
        Dictionary<string, PluginItem> mDicDefine = new Dictionary<string, PluginItem>();
        /// <summary>
        /// The getter returns the live dictionary, so callers who add or remove entries change this
        /// collection directly. The setter accepts any dictionary, including null.
        /// </summary>
        public Dictionary<string, PluginItem> DicDefine
        {
            get { return mDicDefine; }
            set { mDicDefine = value; }
        }
        Dictionary<string, PluginItem> mDicImport = new Dictionary<string, PluginItem>();
        public Dictionary<string, PluginItem> DicImport
        {
            get { return mDicImport; }
            set { mDicImport = value; }
        }
        Dictionary<string, PluginItem> mDicViewer = new Dictionary<string, PluginItem>();
        public Dictionary<string, PluginItem> DicViewer
        {
            get { return mDicViewer; }
            set { mDicViewer = value; }
        }
        Dictionary<string, PluginItem> mDicDeviceSetting = new Dictionary<string, PluginItem>();
        public Dictionary<string, PluginItem> DicDeviceSetting
        {
            get { return mDicDeviceSetting; }
            set { mDicDeviceSetting = value; }
        }
        Dictionary<string, PluginItem> mDicSetting = new Dictionary<string, PluginItem>();
        public Dictionary<string, PluginItem> DicSetting
        {
            get { return mDicSetting; }
            set { mDicSetting = value; }
        }
        Dictionary<string, PluginItem> mDicExport = new Dictionary<string, PluginItem>();
        public Dictionary<string, PluginItem> DicExport
        {
            get { return mDicExport; }
            set { mDicExport = value; }
        }
    }

    /// <summary>
    /// 各プラグイン情報格納用タプルのクラス化　V10
    /// </summary>
    public class PluginItem
    {
        /// <summary>
        /// プラグイン名
        /// </summary>
        public string PluginName { get; set; }
        public Icon IconObj { get; set; }
        public String Name { get; set; }

        /// <summary>
        /// Controls that display items through ToString show the display name instead of the type
        /// name.
        /// </summary>
        public override string ToString()
        {
            return Name;
        }

        /// <summary>
        /// Starts with empty names and the blank icon, so no property is null after default
        /// construction.
        /// </summary>
        public PluginItem()
        {
            PluginName = "";
            IconObj = Resources.blank_white;
            Name = "";
        }

        public PluginItem(string _plugin_name, Icon _icon, string _disp_name)
        {
            PluginName = _plugin_name;

            // A null icon is replaced by the blank resource. Both name arguments are stored
            // exactly as passed and may be null.
            if (_icon != null)
            {
                IconObj = _icon;
            }
            else
            {
                IconObj = Resources.blank_white;
            }

            Name = _disp_name;
        }
    }
}
