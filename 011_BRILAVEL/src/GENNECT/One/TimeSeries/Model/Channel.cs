/*
 * Declares the channel event delegate and an enum of statistic kinds whose members carry fixed
 * integer codes from 0 to 14.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public delegate void ChannelEventHandler(object sender, ChannelEventArgs e);

    /// <summary>
    /// Explicit values keep each code stable if members are reordered. Casting an int outside 0–14
    /// gives an unnamed value, not an error.
    /// </summary>
    public enum StatisticalAnalysisType : int
    {
        AverageValue = 0,
        PeakPeakValue = 1,
        MaxValue = 2,
        MaxTimeValue = 3,
        MinValue = 4,
        MinTimeValue = 5,
        OnTime = 6,
        OffTime = 7,
        OnCount = 8,
        OffCount = 9,
        StandardDeviation = 10,
        Sum = 11,
        AreaValue = 12,
        Integral = 13,
        MaxCounts = 14
    }
}
