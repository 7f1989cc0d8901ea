namespace BRILAVEL.GENNECT.One.TimeSeries.Utility
{
    /// <summary>Scale kinds of a bar graph's Y axis (BarGraphControl's AxisY.IsLog).</summary>
    public static class CurveLife
    {
        public enum LogType : byte
        {
            /// <summary>Linear scale.</summary>
            LOGT_NONE = 0,
            /// <summary>Logarithmic, positive values only.</summary>
            LOGT_PLUS = 1,
            /// <summary>Logarithmic, negative values only.</summary>
            LOGT_MINUS = 2,
            /// <summary>Logarithmic on both sides of zero.</summary>
            LOGT_DIV = 3,
        }
    }
}
