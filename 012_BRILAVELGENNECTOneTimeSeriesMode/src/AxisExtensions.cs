using OxyPlot.Axes;
using System.Reflection;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Axis helpers of the plot views (OxyPlot.Core 2.0.0).
    /// </summary>
    public static class AxisExtensions
    {
        private static readonly PropertyInfo ViewMinimumProperty = typeof(Axis).GetProperty("ViewMinimum", BindingFlags.Instance | BindingFlags.NonPublic);
        private static readonly PropertyInfo ViewMaximumProperty = typeof(Axis).GetProperty("ViewMaximum", BindingFlags.Instance | BindingFlags.NonPublic);

        /// <summary>
        /// Drops the zoom of the axis like Axis.Reset, but raises no AxisChanged event.
        /// </summary>
        public static void ResetWithoutNotification(this Axis axis)
        {
            ViewMinimumProperty.SetValue(axis, double.NaN);
            ViewMaximumProperty.SetValue(axis, double.NaN);
        }
    }
}
