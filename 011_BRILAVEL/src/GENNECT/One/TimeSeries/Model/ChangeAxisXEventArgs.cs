/*
 * Event data for an X-axis change, carrying the new AxisMode and an optional Tag; both are set
 * only by the constructor.
 */
using System;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class ChangeAxisXEventArgs:EventArgs
    {
        public AxisMode Mode { get; private set; }

        public object Tag { get; private set; }

        public ChangeAxisXEventArgs(AxisMode mode, object tag = null)
        {
            this.Mode = mode;
            this.Tag = tag;
        }
    }
}
