using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    /// <summary>
    /// Wirings of the power calculation (PW8001/PW4001 records) and the file that keeps each
    /// channel's wiring inside a record.
    /// </summary>
    public static class ConstantPower
    {
        /// <summary>Channel-to-wiring list inside a record folder (the name the import removes too).</summary>
        public static readonly string Channel2WireFileName = "channnels_wire.dat";

        /// <summary>Wirings offered for a channel, in the order of the wiring column.</summary>
        public static readonly string[] WireItems = new string[] { "1P2W", "1P3W", "3P3W2M", "3V3A", "3P3W3M", "3P4W" };

        /// <summary>Number of channels (grid rows) each wiring occupies; an unwired row counts one.</summary>
        public static readonly Dictionary<string, int> Wire2CH_Count = new Dictionary<string, int>
        {
            { "1P2W", 1 },
            { "1P3W", 2 },
            { "3P3W2M", 2 },
            { "3V3A", 3 },
            { "3P3W3M", 3 },
            { "3P4W", 3 },
            { Setting.WireDataSetting.NopChannel, 1 },
        };
    }
}
