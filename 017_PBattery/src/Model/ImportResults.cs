/*
 * These types carry an import's outcome from the background worker back to the form: where it read
 * from, whether it succeeded, and the headers and tables it read. Threshold imports and profile
 * imports each have their own type.
 */
using System.Collections.Generic;
using BRILAVEL.GENNECT.One.Common.Model;

namespace PBattery
{
    /// <summary>Result of a threshold table import (the BackgroundWorker's e.Result).</summary>
    public class ThreshImportResult
    {
        /// <summary>
        /// These four values are read-only and set only by the constructor.
        /// </summary>
        public EBatteryImportType Type { get; }
        public EImportResult Result { get; }
        public List<CommonHeader> Headers { get; }
        public List<BatteryThreshTable> Tables { get; }

        public ThreshImportResult(EBatteryImportType type, EImportResult result, List<CommonHeader> headers, List<BatteryThreshTable> tables)
        {
            Type = type;
            Result = result;
            Headers = headers;
            Tables = tables;
        }
    }

    /// <summary>Result of a profile table import (the BackgroundWorker's e.Result).</summary>
    public class ProfileImportResult
    {
        public EBatteryImportType Type { get; }
        public EImportResult Result { get; }
        public List<CommonHeader> Headers { get; }
        public List<BatteryProfileTable> Tables { get; }
        /// <summary>True when the import ran with no instrument connected.</summary>
        public bool NoConnection { get; private set; }

        public ProfileImportResult(EBatteryImportType type, EImportResult result, List<CommonHeader> headers, List<BatteryProfileTable> tables)
        {
            Type = type;
            Result = result;
            Headers = headers;
            Tables = tables;
        }

        /// <summary>
        /// NoConnection stays false unless this is called after construction, since the constructor
        /// does not set it.
        /// </summary>
        public void SetNoConnectionFlag(bool flag)
        {
            NoConnection = flag;
        }
    }
}
