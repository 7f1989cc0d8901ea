/*
 * Exposes LR5000Series CSV export to the host as an MEF IPExport plugin and turns the boolean
 * results of LR5000SeriesExporter into the host's integer codes: 1 for success, 0 otherwise. Each
 * call creates a new exporter, so no state carries over between exports.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using BRILAVEL.GENNECT.One.Common.Model;
using PluginContract;
using BRILAVEL.GENNECT.One.TimeSeries.Import;

namespace PLR5000Series
{
    /// <summary>
    /// Plugin Export：LR5000Series
    /// </summary>
    [
        InheritedExport(typeof(IPExport)),
        ExportMetadata("Type", "export"),
        ExportMetadata("Name", "LR5000Series"),
        ExportMetadata("Extensions", ".csv", IsMultiple = true),
        ExportMetadata("ExtensionsEx", "", IsMultiple = true)
    ]
    public class PExportLR5000Series : IPExport
    {
        #region IPExport メンバ
        private bool mValid = true;

        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        public int RunExport(CommonHeader _common_header, string _target_file, PCommonOpt _common_opt, out PMessagePlugin _message)
        {
            int result = 0;
            _message = null;

            LR5000SeriesExporter exporter = new LR5000SeriesExporter();
            // This call replaces _message with the exporter's out value, so the null set above
            // never reaches the caller.
            bool isFinished = exporter.Export(_target_file, _common_header, _common_opt, out _message);

            if (!isFinished)
            {
                return result;
            }

            result = 1;

            return result;
        }

        public int RunExport(List<CommonHeader> _list_common_header, string _target_folder, PCommonOpt _common_opt, out List<PMessagePlugin> _list_message)
        {
            int result = 0;
            _list_message = new List<PMessagePlugin>();

            LR5000SeriesExporter exporter = new LR5000SeriesExporter();
            // The folder overload yields 1 when at least one header was written to its own
            // numbered file in _target_folder.
            bool isFinished = exporter.Export(_target_folder, _list_common_header, _common_opt, ref _list_message);

            if (!isFinished)
            {
                return result;
            }

            result = 1;

            return result;
        }

        #endregion
    }
}
