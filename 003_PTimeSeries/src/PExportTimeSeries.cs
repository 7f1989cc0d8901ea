/*
 * Exposes CSV export of time-series data to the plugin host through the IPExport export, with .csv
 * as its extension metadata. Both RunExport overloads create a fresh TimeSeriesExporter and turn
 * its bool result into an int, 1 for success and 0 for failure. The single-header form writes one
 * file at the given path. The list form writes one numbered file per header into a folder.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;

using PluginContract;
using BRILAVEL.GENNECT.One.Common.Model;


namespace PTimeSeries
{
    [InheritedExport(typeof(IPExport))]
    [ExportMetadata("Type", "export")]
    [ExportMetadata("Name", "TimeSeries")]
    [ExportMetadata("Extensions", ".csv",
             IsMultiple = true)]
    [ExportMetadata("ExtensionsEx", "",
             IsMultiple = true)]
    public class PExportTimeSeries : IPExport
    {
        private bool mValid = true;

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

        public int RunExport(CommonHeader _common_header, string _target_file, PCommonOpt _common_opt, out PMessagePlugin _message)
        {
            int ret = 0;
            _message = null;
            TimeSeriesExporter exporter = new TimeSeriesExporter();

            // The exporter's message is passed out unchanged whether or not the export succeeds.
            if (!exporter.Export(_target_file, _common_header, _common_opt, out _message))
            {
                return ret;
            }

            ret = 1;
            return ret;
        }

        public int RunExport(List<CommonHeader> _list_common_header, string _target_folder, PCommonOpt _common_opt, out List<PMessagePlugin> _list_message)
        {
            int ret = 0;
            _list_message = new List<PMessagePlugin>();
            TimeSeriesExporter exporter = new TimeSeriesExporter();

            // Gives 1 when at least one header exported; the exporter replaces the list with a new
            // one, so the list created above is not what reaches the caller.
            if (!exporter.Export(_target_folder, _list_common_header, _common_opt, ref _list_message))
            {
                return ret;
            }

            ret = 1;
            return ret;
        }
    }
}
