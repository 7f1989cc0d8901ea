/*
 * A channel for plotting that carries a trace value, a visibility flag and aggregated points
 * grouped by key, all refreshed from the base aggregation.
 */
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model;

using Common;

public class ChannelTimeSeriesExperiment : ChannelBase
{
    public double TraceValue { get; set; }

    public bool Visible { get; set; }

    private Dictionary<string, List<object>> mOxyTimeSeries;

    public Dictionary<string, List<object>> OxyTimeSeries
    {
		get => mOxyTimeSeries;
		set => mOxyTimeSeries = value;
    }

    /// <summary>
    /// Starts with TraceValue set to NaN and the channel hidden; the metadata constructor leaves
    /// both at 0 and false.
    /// </summary>
    public ChannelTimeSeriesExperiment(string pathChannelMetaData) : base(pathChannelMetaData)
    {
        TraceValue = double.NaN;
        Visible = false;
    }

    public ChannelTimeSeriesExperiment(ChannelMetaData metaData) : base(metaData)
    {
    }

    public void GetChannelTopMinMax(bool isAbs, double minX_Required, double maxX_Required, int width_Pixel, bool isRelativeZeroPosTrig)
    {
        // Each call replaces the whole point dictionary rather than merging into it.
        mOxyTimeSeries = Aggregate(isAbs, minX_Required, maxX_Required, width_Pixel, isRelativeZeroPosTrig);
    }
}
