using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Common.EventArg
{
    /// <summary>
    /// Event data carrying one text (the grid panels raise it with the edited text).
    /// </summary>
    public class StringEventArgs : EventArgs
    {
        public StringEventArgs(string value)
        {
            this.Value = value;
        }

        public string Value { get; }
    }
}
