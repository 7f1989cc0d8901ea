/*
 * Describes the LR5000Series plugin to the host through MEF: the class is exported as IPDefine
 * with Name metadata that matches the import and export plugins of the same name. Its properties
 * hand out fixed values such as the assembly file name, resource IDs and supported device models.
 * The two lookup methods resolve resource IDs against this assembly's Properties.Resources.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Drawing;
using PluginContract;

namespace PLR5000Series
{
    /// <summary>
    /// Plugin Definition：LR5000Series
    /// </summary>
    [InheritedExport(typeof(IPDefine)), ExportMetadata("Name", "LR5000Series")]
    public class PDefineLR5000Series : IPDefine
    {
        private bool mValid = true;
        private string mAssembly = "PLR5000Series.dll";
        /// <summary>
        /// These IDs are keys into this assembly's resources and are read back through
        /// GetResourceString; Txt_Plugin_Name and Txt_Plugin_DataType both have entries in
        /// Properties.Resources.
        /// </summary>
        private string mResourceID_Name = "Txt_Plugin_Name";
        private string mResourceID_DataType = "Txt_Plugin_DataType";
        /// <summary>
        /// An empty ID here means the host receives an empty string in place of a resource key for
        /// the instrument, the two icons and the help file name.
        /// </summary>
        private string mResourceID_Instrument = "";
        private string mResourceID_PluginIcon = "";
        private string mResourceID_DeviceIcon = "";
        private string mResourceID_HelpFileDispName = "";
        /// <summary>
        /// Nine model names that this plugin reports as supported; the getter returns this same
        /// list instance, so a caller that edits it changes what later calls see.
        /// </summary>
        private List<string> mSupportDeviceName = new List<string>() { "LR5001", "LR5011", "LR5021", "LR5031", "LR5041", "LR5042", "LR5043", "LR5051", "LR5061" };
        /// <summary>
        /// Starts empty and is handed out by reference, like the other collections here.
        /// </summary>
        private Dictionary<string, Icon> mMapDeviceNameIcon = new Dictionary<string, Icon>();
        private Dictionary<string, string> mPlaginSpecificData = new Dictionary<string, string>();

        #region IPDefine メンバ
        /// <summary>
        /// The only property with a setter, so the host can switch this plugin definition on or
        /// off.
        /// </summary>
        public bool Valid
        {
            get
            {
                return mValid;
            }
            set
            {
                mValid = value;
            }
        }

        public string Assembly
        {
            get
            {
                return mAssembly;
            }
        }

        public string ResourceID_Name
        {
            get
            {
                return mResourceID_Name;
            }
        }

        public string ResourceID_DataType
        {
            get
            {
                return mResourceID_DataType;
            }
        }

        public string ResourceID_Instrument          //not useful in this version
        {
            get
            {
                return mResourceID_Instrument;
            }
        }

        public string ResourceID_PluginIcon          //not useful in this version
        {
            get
            {
                return mResourceID_PluginIcon;
            }
        }

        public string ResourceID_DeviceIcon          //not useful in this version
        {
            get
            {
                return mResourceID_DeviceIcon;
            }
        }

        public string ResourceID_HelpFileDispName
        {
            get
            {
                return mResourceID_HelpFileDispName;
            }
        }

        public List<string> SupportDeviceName
        {
            get
            {
                return mSupportDeviceName;
            }
        }

        public Dictionary<string, Icon> MapDeviceNameIcon
        {
            get
            {
                return mMapDeviceNameIcon;
            }
        }

        public Dictionary<string, string> PluginSpecificData         //not useful in this version
        {
            get
            {
                return mPlaginSpecificData;
            }
        }

        /// <summary>
        /// ResourceManager.GetString is called without the Resources.Culture override, so the
        /// lookup follows the thread's current UI culture and returns null for an ID with no entry.
        /// </summary>
        public string GetResourceString(string ID)
        {
            return Properties.Resources.ResourceManager.GetString(ID);
        }

        /// <summary>
        /// Same lookup for non-string resources; the caller must cast the returned object, which is
        /// null when the ID has no entry.
        /// </summary>
        public object GetResourceObject(string ID)
        {
            return Properties.Resources.ResourceManager.GetObject(ID);
        }
        #endregion
    }
}
