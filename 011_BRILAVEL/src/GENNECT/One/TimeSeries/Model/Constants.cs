namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>Fixed values of the Y axis manager (AxisDataManagerY).</summary>
    public static class Constants
    {
        /// <summary>Value axis display of the wave view (other modes are FFT/history).</summary>
        public const int WAVE_VIEW_MODE_NORMAL = 0;

        /// <summary>Position tier of the common axis.</summary>
        public const int AXIS_POSITION_TIER_DEFAULT = 0;

        /// <summary>Decimal places of the common axis.</summary>
        public const int DEFAULT_DECIMAL_PLACE = 3;
    }
}
