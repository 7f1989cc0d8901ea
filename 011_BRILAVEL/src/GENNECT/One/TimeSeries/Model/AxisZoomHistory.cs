using System.Runtime.CompilerServices;
using OxyPlot.Axes;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// The range an axis had before the last rectangle zoom, kept per axis so that the zoom can be
    /// undone (OxyPlot's Axis has no place for it).
    /// </summary>
    public static class AxisZoomHistory
    {
        private class Range
        {
            public bool Exist;
            public double Minimum;
            public double Maximum;
        }

        private static readonly ConditionalWeakTable<Axis, Range> ranges = new ConditionalWeakTable<Axis, Range>();

        private static Range Of(Axis axis)
        {
            return ranges.GetValue(axis, a => new Range());
        }

        /// <summary>Whether a range before the last zoom is kept.</summary>
        public static bool ActualOldExist(this Axis axis)
        {
            return Of(axis).Exist;
        }

        public static void SetActualOldExist(this Axis axis, bool value)
        {
            Of(axis).Exist = value;
        }

        public static double ActualOldMinimum(this Axis axis)
        {
            return Of(axis).Minimum;
        }

        public static void SetActualOldMinimum(this Axis axis, double value)
        {
            Of(axis).Minimum = value;
        }

        public static double ActualOldMaximum(this Axis axis)
        {
            return Of(axis).Maximum;
        }

        public static void SetActualOldMaximum(this Axis axis, double value)
        {
            Of(axis).Maximum = value;
        }
    }
}
