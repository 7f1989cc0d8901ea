/*
 * Computes a two-element [min, max] chart axis range from raw data values, a valid range and
 * optional series names and resolution. Sentinel bounds in the valid range are first swapped for
 * the data extremes. A positive resolution can widen small spans before the margins are applied.
 * All-zero or NaN data returns a fallback range at once; otherwise a margin style is applied.
 * Resolution then snaps the bounds and enforces a minimum span. Series named exactly "pf" or "dpf"
 * are finally held within 0 to 2.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility
{
    public class AutoScaleRange
    {
        public enum AutoScaleType
        {
            /// <summary>
            /// 0を含む最大値・最小値
            /// </summary>
            ZeroMax,

            /// <summary>
            /// 最大値・最小値の僅かマージン有
            /// </summary>
            SmallMargin,

            /// <summary>
            /// 最大値・最小値のマージン多め有
            /// </summary>
            WideMargin
        };

        /// <summary>
        /// 与えられた生のレンジ・有効レンジ・精度最低から自動スケーリングを実施し、新レンジを返します。
        /// 
        /// accuracyRanges, validRangesは、最低W単位に変換して入力すること！
        /// </summary>
        public static double[] CalcAutoScaleRange(AutoScaleType autoScale, double[] ranges, float[] validRanges, IEnumerable<string> nameList = null, double resolution = 0, int demandMinute = 0)
        {
            // Min and Max throw on an empty array and can yield NaN, which the later checks treat
            // like zero.
            double yMin = ranges.Min();
            double yMax = ranges.Max();
            double[] scaleRange = new double[] { yMin, yMax };

            // null・0ならば、有効レンジ(通常はfloat.Min～float.Max)を基に設定する。
            var targetValidRange = validRanges.Select(v =>
            {
                if (v == float.MinValue)
                {
                    if (double.IsNaN(yMin) || yMin == 0)
                    {
                        if (double.IsNaN(yMax) || yMax == 0)
                        {
                            return v;
                        }
                    }
                    return (float)yMin;
                }
                else if (v == float.MaxValue)
                {
                    if (double.IsNaN(yMin) || yMin == 0)
                    {
                        if (double.IsNaN(yMax) || yMax == 0)
                        {
                            return v;
                        }
                    }
                    return (float)yMax;
                }
                return v;
            }).ToArray();

            //for fft
            if (resolution > 0)
            {
                if (!double.IsNaN(yMin) && !double.IsNaN(yMax))
                {
                    // The resolution is added only when the data span is smaller than it. With
                    // resolution 5 and data 2 to 4, the span 2 is below 5, so yMin stays 2 and
                    // yMax becomes 9.
                    var res = resolution <= yMax - yMin ? 0 : resolution;
                    bool zero_case = false;

                    //初期表示用 最大値と最小値が0で、最小値分解能が負の時用
                    if (yMin == 0 && yMax == 0 && targetValidRange.First() < 0 && targetValidRange.Last() == 0)
                    {
                        zero_case = true;
                    }

                    yMin = yMin >= 0 && !zero_case ? yMin : yMin - res;
                    yMax = yMax >= 0 && !zero_case ? yMax + res : yMax;
                }
            }

            if (double.IsNaN(yMin) || yMin == 0)
            {
                if (double.IsNaN(yMax) || yMax == 0)
                {
                    // Without usable data, the result is -100 to 100 when the valid range is NaN
                    // or all zero, 0 to 2 for pf or dpf, and otherwise the valid range itself.
                    if (double.IsNaN(targetValidRange[0]) || double.IsNaN(targetValidRange[1]) || (targetValidRange[0] == 0 && targetValidRange[1] == 0))
                    {
                        scaleRange[0] = -100;
                        scaleRange[1] = 100;
                    }
                    else
                    {
                        if (nameList != null)
                        {
                            if (nameList.Any(name => (new string[] { "pf", "dpf" }).Contains(name)))
                            {
                                scaleRange[1] = 2.0;
                                scaleRange[0] = 0.0;
                            }
                            else
                            {
                                scaleRange[0] = targetValidRange[0];
                                scaleRange[1] = targetValidRange[1];
                            }
                        }
                        else
                        {
                            scaleRange[0] = targetValidRange[0];
                            scaleRange[1] = targetValidRange[1];
                        }
                    }
                    return scaleRange;
                }
            }

            double accuracyMin = targetValidRange.First();
            if (double.IsNaN(accuracyMin))
            {
                accuracyMin = yMin;
            }
            double accuracyMax = targetValidRange.Last();
            if (double.IsNaN(accuracyMax))
            {
                accuracyMax = yMax;
            }
            var height = yMax - yMin;

            // Data lying wholly outside the valid range forces the ZeroMax style.
            if (yMin > accuracyMax || yMax < accuracyMin)
            { // レンジ外の値を読み込んだ時はパターンを変える
                autoScale = AutoScaleType.ZeroMax;
            }

            switch (autoScale)
            {
                case AutoScaleType.SmallMargin:
                    {
                        float scale = 0.1f;
                        accuracyMin -= Math.Abs(accuracyMin) * scale;
                        accuracyMax += Math.Abs(accuracyMax) * scale;
                        // Limits widen by 10% of their magnitude, and the data extends by 10% of
                        // its height, capped at those limits but never narrower than the data.
                        // Data 10 to 20 in a valid range of 0 to 100 gives 9 to 21.
                        scaleRange[0] = Math.Min(Math.Max(yMin - height * scale, accuracyMin), yMin);
                        scaleRange[1] = Math.Max(Math.Min(yMax + height * scale, accuracyMax), yMax);
                    }
                    break;
                case AutoScaleType.WideMargin:
                    {
                        float scale = 1f;
                        accuracyMin -= Math.Abs(accuracyMin) * scale;
                        accuracyMax += Math.Abs(accuracyMax) * scale;
                        scaleRange[0] = Math.Min(Math.Max(yMin - height * scale, accuracyMin), yMin);
                        scaleRange[1] = Math.Max(Math.Min(yMax + height * scale, accuracyMax), yMax);
                    }
                    break;
                case AutoScaleType.ZeroMax:
                    {
                        float scale = 0.3f;
                        accuracyMin -= Math.Abs(accuracyMin) * scale;
                        accuracyMax += Math.Abs(accuracyMax) * scale;

                        // Non-negative data is anchored at 0. Data 5 to 20 with a valid maximum of
                        // 100 (widened to 130) gives 0 to 26.
                        if (yMin >= 0 && accuracyMax > 0)
                        {
                            scaleRange[0] = 0;
                            scaleRange[1] = Math.Max(Math.Min(yMax + Math.Abs(yMax) * scale, accuracyMax), yMax);
                        }
                        else if (yMax <= 0 && accuracyMin < 0)
                        {
                            scaleRange[0] = Math.Min(Math.Max(yMin - Math.Abs(yMin) * scale, accuracyMin), yMin);
                            scaleRange[1] = 0;
                        }
                        else
                        {
                            scaleRange[0] = Math.Min(Math.Max(yMin - Math.Abs(yMin) * scale, accuracyMin), yMin);
                            scaleRange[1] = Math.Max(Math.Min(yMax + Math.Abs(yMax) * scale, accuracyMax), yMax);
                        }

                        if (nameList != null)
                        {
                            if (nameList.Any(name => (new string[] { "pf", "dpf" }).Contains(name)))
                            {
                                scaleRange[0] = 0.0;
                                scaleRange[1] = 2.0;
                            }
                        }
                    }
                    break;
                default:
                    break;
            }

            // fft用に計算
            if (resolution > 0)
            {
                // Bounds snap outward to multiples of the resolution, capped at 1. With resolution
                // 0.5, the range 0.3 to 2.1 becomes 0 to 2.5.
                var res = resolution < 1 ? resolution : 1;
                scaleRange[0] = Math.Floor(scaleRange[0] / res) * res;
                scaleRange[1] = Math.Ceiling(scaleRange[1] / res) * res;

                double scaleStep = 100;
                if (nameList != null)
                {
                    // Any series name ending in "_wave" uses a 400-step minimum span instead of
                    // 100.
                    scaleStep = nameList.Any(name => name.EndsWith("_wave")) ? 400 : 100;
                }

                // When resolution times the step covers the current span, the range is recentred
                // to plus or minus 70% of that product. Otherwise original_step is reset to 0 for
                // the shift below.
                double original_step = resolution * scaleStep;
                if (original_step >= scaleRange[1] - scaleRange[0])
                {
                    double center = scaleRange[0] + (scaleRange[1] - scaleRange[0]) / 2;

                    original_step = original_step * 0.7;
                    scaleRange[0] = center - original_step;
                    scaleRange[1] = center + original_step;
                }
                else
                {
                    original_step = 0;
                }

                // Non-negative data must not show a negative axis, so the lower bound moves to 0.
                // The upper bound grows by original_step minus the old lower bound. The mirror
                // case keeps non-positive data at or below 0.
                if (yMin >= 0 && scaleRange[0] < 0)
                {
                    scaleRange[1] += (original_step - scaleRange[0]);
                    scaleRange[0] = 0;
                }
                else if (yMax <= 0 && scaleRange[1] > 0)
                {
                    scaleRange[0] -= (original_step - scaleRange[1]);
                    scaleRange[1] = 0;
                }
            }

            if (nameList != null)
            {
                // The clamp applies after every step above, so pf and dpf series never leave the
                // range 0 to 2.
                if (nameList.Any(name => (new string[] { "pf", "dpf" }).Contains(name)))
                {
                    scaleRange[0] = Math.Max(scaleRange[0], 0.0);
                    scaleRange[1] = Math.Min(scaleRange[1], 2.0);
                }
            }

            return scaleRange;
        }
    }
}
