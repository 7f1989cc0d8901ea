/*
 * Declares delegate signatures for events about a single wave and about a wave list.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public delegate void WaveEventHandler(object sender, WaveEventArgs e);
    public delegate void WaveListEventHandler(object sender, WaveListEventArgs e);
}
