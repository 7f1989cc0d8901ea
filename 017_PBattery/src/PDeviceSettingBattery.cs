using System.ComponentModel.Composition;
using PluginContract;

namespace PBattery
{
    /// <summary>
    /// Registers the battery device settings with the host: a viewer export of type "devicesetting"
    /// that opens FrmBatteryDeviceSetting for the battery threshold and profile tables.
    /// </summary>
    [InheritedExport(typeof(IPViewer))]
    [ExportMetadata("Type", "devicesetting")]
    [ExportMetadata("Name", "Battery")]
    [ExportMetadata("ExecutableType", EExecutableType.Script)]
    [ExportMetadata("Executable", "")]
    [ExportMetadata("Support", "battery_thresh", IsMultiple = true)]
    [ExportMetadata("Support", "battery_profile", IsMultiple = true)]
    public class PDeviceSettingBattery : IPViewer
    {
        private bool mValid = true;

        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        public void RunViewer(string _file_common_header, string _data_store, string _exe_path, PCommonOpt _common_opt)
        {
            using (var form = new FrmBatteryDeviceSetting())
            {
                form.ShowDialog();
            }
        }
    }
}
