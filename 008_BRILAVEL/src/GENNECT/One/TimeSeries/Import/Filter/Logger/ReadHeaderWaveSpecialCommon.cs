/*
 * Carries three settable string values as a plain data holder with no behavior of its own.
 */
using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    public class ReadHeaderWaveSpecialCommon
    {
        public String ChSpecialValue_Use { get; set; }
        public String ChSpecialValueMoji_Val_Use { get; set; }
        public String ChSpecialValueSuti_Key_Use { get; set; }

        /// <summary>
        /// Sets each property to an empty string, so none is null right after construction, though
        /// a caller can still assign null later.
        /// </summary>
        public ReadHeaderWaveSpecialCommon()
        {
            ChSpecialValue_Use = string.Empty;
            ChSpecialValueMoji_Val_Use = string.Empty;
            ChSpecialValueSuti_Key_Use = string.Empty;
        }
    }
}
