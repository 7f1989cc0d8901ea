using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Why a logging run ended without the user stopping it. Tag carries whether the instrument is
    /// left running (a boxed bool).
    /// </summary>
    public class LoggingAbortEventArgs : EventArgs
    {
        public enum ABORT_TYPE
        {
            NONE = 0,
            None = NONE,
            /// <summary>The free space of the record's drive fell under its limit.</summary>
            LIMIT_OVER_AVAILABLE_STORAGE = 1,
            Strage = LIMIT_OVER_AVAILABLE_STORAGE,
            /// <summary>A channel data file could not be opened for writing.</summary>
            FILE_OPEN_ERROR = 2,
        }

        public ABORT_TYPE Type { get; set; }

        public object Tag { get; set; }
    }
}
