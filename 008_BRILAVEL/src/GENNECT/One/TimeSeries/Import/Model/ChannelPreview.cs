/*
 * Holds one preview series per channel metadata and derives the overall time ranges used to lay
 * out a preview. Update rebuilds the channel list from the metas. The two range methods scan that
 * list. Each series stores its aggregated plot data when GetChannelTopMinMax is called with the
 * required range and pixel width.
 */
using System;
using System.Collections.Generic;
using OxyPlot.WindowsForms;
using System.Linq;
using OxyPlot;
using OxyPlot.Axes;
using OxyPlot.Series;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.Gui.Winforms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model
{
	public class ChannelPreviewRepository
	{
		public string TimeSeriesDir { get; set; }
		public List<ChannelPreviewTimeSeries> Channels { get; set; }

		public ChannelPreviewRepository(string timeSeriesDir)
		{
			this.TimeSeriesDir = timeSeriesDir;
			this.Channels = new List<ChannelPreviewTimeSeries>();
		}

		public void Update(List<ChannelMeta> metas)
		{
			Channels.Clear();

			foreach (ChannelMeta meta in metas)
			{
				Channels.Add(new ChannelPreviewTimeSeries(meta, this.TimeSeriesDir));
			}
		}

		/// <summary>
		/// Scans the channels for the earliest start, the latest stop, and the earliest start moved
		/// back over each channel's pre-trigger samples; with an empty list the outputs keep their
		/// sentinel values.
		/// </summary>
		public bool GetMinMaxDateTimeTick(
			out long minDateTimeTick, out long maxDateTimeTick, out long minFromTopDateTimeTick)
		{
			minDateTimeTick = Int64.MaxValue;
			maxDateTimeTick = Int64.MinValue;
			minFromTopDateTimeTick = Int64.MaxValue;


			foreach (ChannelPreviewTimeSeries ch in Channels)
			{
				minDateTimeTick = Math.Min(minDateTimeTick, ch.Meta._Time._Start);
				maxDateTimeTick = Math.Max(maxDateTimeTick, ch.Meta._Time._Stop);

				if ((0 > ch.Meta._Time._Trigger._Start))
				{
					// For example, a trigger start of -100 with an interval of 0.001 gives
					// diffTick = 100 × 0.001 × 1e7 = 1,000,000, taken off _Start.
					var diffTick = (long)(-1 * ch.Meta._Time._Trigger._Start * ch.Meta._Time._Interval._Interval * 1e7);
					minFromTopDateTimeTick = Math.Min(minFromTopDateTimeTick, ch.Meta._Time._Start - diffTick);
				}
				else
				{
					minFromTopDateTimeTick = Math.Min(minFromTopDateTimeTick, ch.Meta._Time._Start);
				}
			}
			// Returns false when no channel replaced the sentinels, as with an empty list.
			if (minDateTimeTick.Equals(Int64.MaxValue) || maxDateTimeTick.Equals(Int64.MinValue))
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// With isRelativeZeroPosTrig set, a triggered channel puts time 0 at its trigger sample:
		/// trigger start 100, interval 0.01 and 1000 samples give -1.0 to 8.99. Other channels
		/// start at 0 and span (count − 1) × interval. Always returns true.
		/// </summary>
		public bool GetMinMaxTimeSec(out double minTimeSec, out double maxTimeSec, bool isRelativeZeroPosTrig = false)
		{
			minTimeSec = Double.MaxValue;
			maxTimeSec = Double.MinValue; ;

			foreach (ChannelPreviewTimeSeries ch in Channels)
			{

				if (ch.Meta._Time._Trigger._IsStart & isRelativeZeroPosTrig)
				{
					// The minimum is taken as the smallest across all triggered channels.
					var t0Number = 0 - ch.Meta._Time._Trigger._Start;// トリガ位置での時間を0に設定した場合の数
					minTimeSec = Math.Min(minTimeSec, ch.Meta._Time._Interval._Interval * t0Number);

					long lastNumber = ch.Meta._Data._Count - 1 - ch.Meta._Time._Trigger._Start;
					maxTimeSec = Math.Max(maxTimeSec,ch.Meta._Time._Interval._Interval * lastNumber);
				}
				else
				{
					// Count 0 is clamped, so the span is 0 rather than negative.
					maxTimeSec = Math.Max(maxTimeSec,ch.Meta._Time._Interval._Interval * Math.Max((ch.Meta._Data._Count - 1), 0.0));
				}
			}
			// No triggered channel set a minimum, so the range starts at 0.
			if (minTimeSec == Double.MaxValue)
			{
				minTimeSec = 0.0;
			}

			return true;
		}


	}


	public class ChannelPreviewTimeSeries: ChannelPreviewBase
	{
		public double TraceValue { get; set; }
		public bool Visible { get; set; }

		public ChannelPreviewTimeSeries(ChannelMeta meta, string timeSeriesDir) : base(meta, timeSeriesDir)
		{
			this.TraceValue = Double.NaN;
			this.Visible = false;
		}

		private Dictionary<string, List<object>> mOxyTimeSeries;
		public Dictionary<string, List<object>> OxyTimeSeries { get => mOxyTimeSeries; set => mOxyTimeSeries = value; }

		public void GetChannelTopMinMax(bool isAbs,double minX_Required,double maxX_Required,int width_Pixel,bool isRelativeZeroPosTrig)
		{

			// Replaces any earlier result with what the base class's Aggregate returns for these
			// arguments.
			this.mOxyTimeSeries = this.Aggregate(isAbs,  minX_Required,  maxX_Required,  width_Pixel, isRelativeZeroPosTrig);
		}

	}

}
