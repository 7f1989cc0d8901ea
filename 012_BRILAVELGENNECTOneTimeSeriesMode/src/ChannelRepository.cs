/*
 * Stores the channel experiments and works out a chart's time-axis range from their time metadata,
 * either as absolute 100 ns ticks or as seconds from the start or trigger. Both range methods read
 * Channels on each call without changing any channel, so the list must be filled first. Each
 * method falls back to a fixed range when the result is empty or too narrow to draw.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class ChannelRepository
    {
        public List<ChannelTimeSeriesExperiment> Channels { get; set; }

        public ChannelRepository()
        {
            Channels = new List<ChannelTimeSeriesExperiment>();
        }

        /// <summary>
        /// Takes the earliest start and latest stop over all channels; minFromTop also moves each
        /// start back over its pre-trigger samples. Returns false only when Channels is empty.
        /// </summary>
        public bool GetMinMaxDateTimeTick(out long minDateTimeTick,
                                          out long maxDateTimeTick,
                                          out long minFromTopDateTimeTick)
        {
            minDateTimeTick = long.MaxValue;
            maxDateTimeTick = long.MinValue;
            minFromTopDateTimeTick = long.MaxValue;
            foreach (var data in Channels)
            {
                minDateTimeTick = Math.Min(minDateTimeTick, data.Meta._Time._Start);
                maxDateTimeTick = Math.Max(maxDateTimeTick, data.Meta._Time._Stop);
                if (data.Meta._Time._Trigger._Start < 0)
                {
                    // A negative trigger start counts samples before the trigger, so samples ×
                    // interval seconds × 1e7 gives 100 ns ticks; for example, -5 samples at 0.001
                    // s gives 50,000 ticks.
                    var triggerTimeSpan = (long)(-1 * data.Meta._Time._Trigger._Start * data.Meta._Time._Interval._Interval * 10000000.0);//100nsec
                    minFromTopDateTimeTick = Math.Min(minFromTopDateTimeTick, data.Meta._Time._Start - triggerTimeSpan);
                }
                else
                {
                    minFromTopDateTimeTick = Math.Min(minFromTopDateTimeTick, data.Meta._Time._Start);
                }
            }
            if (maxDateTimeTick.Equals(long.MinValue) ||
                minDateTimeTick.Equals(long.MaxValue))
            {
                return false;
            }

            // 10,000 ticks of 100 ns equal 1 ms.
            const long tickOf10msAccuracy = 10 * 1000;
            // A range under 1 ms is widened by 1 ms on each side, with the lower bound clamped at
            // zero; start = stop = 0 gives 0 to 10,000. minFromTop is left unchanged.
            if ((maxDateTimeTick - minDateTimeTick) < tickOf10msAccuracy)
            {
                //1msに満たなかったらグラフ描画時にエラー
                minDateTimeTick = (minDateTimeTick - tickOf10msAccuracy) < 0 ?
                    0 :
                    (minDateTimeTick - tickOf10msAccuracy);
                maxDateTimeTick = maxDateTimeTick + tickOf10msAccuracy;
                return true;
            }

            if (minDateTimeTick == 0)
            {
                // Truncates the current time to a multiple of 1,000,000 ticks, which is 100 ms.
                var currentTick = DateTime.Now.Ticks / (1000 * 1000) * 1000 * 1000;//100msの位にしてる
                minDateTimeTick = currentTick;
                // 1.2e9 ticks equal 120 s.
                maxDateTimeTick = currentTick + 20L * 1000 * 1000 * 60;//2分間に設定。
            }

            return true;
        }

        public bool GetMinMaxTimeSec(out double minTimeSec, out double maxTimeSec, bool isRelativeZeroPosTrig)
        {
            minTimeSec = 0;
            maxTimeSec = double.MinValue;
            foreach (var data in Channels)
            {
                // The minimum is opened to MaxValue only when a triggered channel exists, so that
                // a negative pre-trigger offset can win; otherwise the minimum stays 0.
                if ((data.Meta._Time._Trigger._IsStart) && isRelativeZeroPosTrig)
                {
                    minTimeSec = double.MaxValue;
                    break;
                }
            }
            foreach (var data in Channels)
            {
                if ((data.Meta._Time._Trigger._IsStart) && isRelativeZeroPosTrig)
                {
                    var StartPos = (0 - data.Meta._Time._Trigger._Start);
                    minTimeSec = Math.Min(minTimeSec, (data.Meta._Time._Interval._Interval * StartPos));
                    if (minTimeSec == double.MaxValue)
                        minTimeSec = 0;
                    // Last sample index minus trigger index; with count 1000, trigger 100 and
                    // interval 0.001, the axis runs from -0.1 s to 0.899 s.
                    var stopPos = data.Meta._Data._Count - 1 - data.Meta._Time._Trigger._Start;
                    maxTimeSec = Math.Max(maxTimeSec, data.Meta._Time._Interval._Interval * stopPos);
                }
                else
                {
                    maxTimeSec = Math.Max(maxTimeSec,
                    data.Meta._Time._Interval._Interval * Math.Max(data.Meta._Data._Count - 1, 0));
                }
            }

            // With no channels the range is 0 to 120 s, and a zero-width range becomes -1 to 1;
            // the method always returns true.
            if (maxTimeSec == double.MinValue)
            {
                maxTimeSec = 120;
            }
            else if (minTimeSec.IsEquals(0.0, 0.00000000000001) &&
                maxTimeSec.IsEquals(0.0, 0.00000000000001))
            {
                minTimeSec = -1;
                maxTimeSec = 1;
            }
            return true;
        }
    }
}
