namespace BRILAVEL.GENNECT.One.TimeSeries.Common
{
    /// <summary>
    /// Range of a plot handed to the trace cursor reset of the viewer.
    /// </summary>
    public class PlotRangeData
    {
    }
}
