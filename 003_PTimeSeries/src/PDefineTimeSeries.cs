/*
 * Describes the time-series plugin to a MEF host, which finds it through the IPDefine export and
 * the Name metadata TimeSeries. It holds fixed resource keys and an assembly name, plus device
 * collections that start empty. The keys are meant to be passed back into GetResourceString or
 * GetResourceObject, which look them up in this assembly's Properties.Resources table, where the
 * name, data-type text and the One icon are defined. Valid is the only property with a setter.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Drawing;
using PluginContract;

namespace PTimeSeries
{
    [InheritedExport(typeof(IPDefine))]
    [ExportMetadata("Name", "TimeSeries")]
    public class PDefineTimeSeries : IPDefine
    {
        private bool mValid = true;
        private string mAssembly = "PTimeSeries.dll";
        private string mResourceID_Name = "Txt_Plugin_Name";
        private string mResourceID_DataType = "Txt_Plugin_DataType";
        private string mResourceID_Instrument = "";
        private string mResourceID_PluginIcon = "One";
        private string mResourceID_DeviceIcon = "One";
        private string mResourceID_HelpFileDispName = "";
        /// <summary>
        /// Starts empty and nothing in this class fills it; the getter hands out this same
        /// instance, so entries a caller adds are seen by every later caller.
        /// </summary>
        private List<string> mSupportDeviceName = new List<string>();
        /// <summary>
        /// Same sharing as the device-name list: returned by reference and never filled here.
        /// </summary>
        private Dictionary<string, Icon> mMapDeviceNameIcon = new Dictionary<string, Icon>();
        private Dictionary<string, string> mPlaginSpecificData = new Dictionary<string, string>();

        public bool Valid
        {
            get
            {
                return this.mValid;
            }

            set
            {
                this.mValid = value;
            }
        }

        public string Assembly
        {
            get
            {
                return this.mAssembly;
            }
        }

        public string ResourceID_Name
        {
            get
            {
                return this.mResourceID_Name;
            }
        }

        public string ResourceID_DataType
        {
            get
            {
                return this.mResourceID_DataType;
            }
        }

        public string ResourceID_Instrument
        {
            get
            {
                return mResourceID_Instrument;
            }
        }

        public string ResourceID_PluginIcon
        {
            get
            {
                return this.mResourceID_PluginIcon;
            }
        }

        public string ResourceID_DeviceIcon
        {
            get
            {
                return this.mResourceID_DeviceIcon;
            }
        }

        public string ResourceID_HelpFileDispName
        {
            get
            {
                return this.mResourceID_HelpFileDispName;
            }
        }

        public List<string> SupportDeviceName
        {
            get
            {
                return this.mSupportDeviceName;
            }
        }

        public Dictionary<string, Icon> MapDeviceNameIcon
        {
            get
            {
                return this.mMapDeviceNameIcon;
            }
        }

        // Windowsのみの機器に関わるプラグインで、あとから追加する可能性がある機器に必要な情報を
        // アップデートすることなく扱えるように、プラグイン個別で機器情報を保持できるように用意したプロパティ
        public Dictionary<string, string> PluginSpecificData
        {
            get
            {
                return mPlaginSpecificData;
            }
        }

        /// <summary>
        /// No culture is passed, so the lookup uses the current UI culture; an ID missing from the
        /// resource table gives null rather than an exception.
        /// </summary>
        public String GetResourceString(string ID)
        {
            return Properties.Resources.ResourceManager.GetString(ID);
        }

        /// <summary>
        /// Same lookup for non-string resources; for example ID One returns the Icon stored in the
        /// resource table, typed as Object.
        /// </summary>
        public Object GetResourceObject(string ID)
        {
            return Properties.Resources.ResourceManager.GetObject(ID);
        }
    }
}
