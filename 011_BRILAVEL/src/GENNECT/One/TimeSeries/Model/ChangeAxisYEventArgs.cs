/*
 * Event data for a channel Y-axis change, carrying a ChannelAxisMode and an optional Tag, both
 * fixed at construction.
 */
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class ChangeAxisYEventArgs : EventArgs
    {
        public ChannelAxisMode Mode { get; private set; }
        public object Tag { get; private set; }
        public ChangeAxisYEventArgs(ChannelAxisMode mode, object tag = null)
        {
            this.Mode = mode;
            this.Tag = tag;
        }
    }
}
