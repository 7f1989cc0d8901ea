/*
 * Exposes manual CSV export to the host as an export plugin. Each RunExport overload creates a new
 * exporter, passes the call through, and turns its boolean into the 1 or 0 that the contract
 * returns. The single-header form writes one file at the given path, and the list form writes one
 * file per header into a folder.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using PluginContract;
using PPowerAnalyzer;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace PPowerAnalyzer
{
    /// <summary>
    /// Entries declared with IsMultiple reach the host as arrays, even when there is only one
    /// value.
    /// </summary>
    [InheritedExport(typeof(IPExport))]
    [ExportMetadata("Type", "export")]
    [ExportMetadata("Name", "PowerAnalyzer")]
    [ExportMetadata("Extensions", ".csv", IsMultiple = true)]

    [ExportMetadata("ExtensionsEx", "", IsMultiple = true)]

    public class PExportPowerAnalyzer : IPExport
    {
        private bool mValid = true;
        public bool Valid
        {
            get { return mValid; }
            set { mValid = value; }
        }

        public int RunExport(BRILAVEL.GENNECT.One.Common.Model.CommonHeader _common_header, string _target_file,
            PCommonOpt _common_opt, out PMessagePlugin _message)
        {
            int result = 0;
            _message = null;
            PowerAnalyzerExporter powerAnalyzerExporter = new PowerAnalyzerExporter();
            // On failure, the exporter's message is handed back unchanged and 0 is returned.
            if (!powerAnalyzerExporter.Export(_target_file, _common_header, _common_opt, out _message))
            {
                return result;
            }
            result = 1;
            return result;
        }

        public int RunExport(List<BRILAVEL.GENNECT.One.Common.Model.CommonHeader> _list_common_header, string _target_folder, PCommonOpt _common_opt, out List<PMessagePlugin> _list_message)
        {
            int result = 0;
            _list_message = new List<PMessagePlugin>();

            PowerAnalyzerExporter powerAnalyzerExporter = new PowerAnalyzerExporter();
            // Returns 1 when at least one header was written, because the exporter reports success
            // as soon as any single file succeeds.
            if (!powerAnalyzerExporter.Export(_target_folder, _list_common_header, _common_opt, ref _list_message))
            {
                return result;
            }
            result = 1;

            return result;
        }

    }
}
