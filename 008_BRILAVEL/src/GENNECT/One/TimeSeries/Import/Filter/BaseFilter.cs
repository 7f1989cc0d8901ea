/*
 * Accumulates running per-channel statistics over a stream of samples and then writes them into
 * channel metadata, with one overload of each step for double, float, long, ulong, int, uint,
 * short and ushort. A subclass calls ProcessStatistics once per sample and passes dictionaries
 * keyed by channel id, which it owns and keeps between calls; together they hold the count of
 * ordinary samples, the extremes and their sample indices, the display extremes and the running
 * sum. Samples that IsSpecial matches against the configured special values are kept out of the
 * count, the sum and the display range. After the last sample,
 * ApplyUpperLowerStatisticsToChannelMetaData reads the same dictionaries, fills display limits
 * that are still unset, maps special or untouched extremes to parsed special values, and applies
 * linear scaling.
 */
using System.Collections.Generic;
using System.Linq;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter
{
    /// <summary>
    /// フィルタの抽象クラス
    /// 1.基礎統計情報の集計処理
    /// 2.集計した基礎統計情報のチャンネルメタデータへの反映処理
    /// </summary>
    public abstract class BaseFilter : ApiBase
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public BaseFilter() { }

        #region 基礎統計処理
        /// <summary>
        /// 基礎統計情報集計処理メソッドdouble
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, double value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, double> max, Dictionary<string, double> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, double> specials,
                                                  Dictionary<string, double> dispmax, Dictionary<string, double> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // Folds one double sample into the running statistics of channel id. Every dictionary
            // except specials is read through its indexer, so each must already hold an entry for
            // id before the first call, or a KeyNotFoundException is thrown. Max, min and their
            // indices follow both ordinary samples and the OVER/MINUSOVER special values. dispmax
            // and dispmin follow ordinary samples only, which lets the apply step take a display
            // range from them even after a special value has overwritten max or min.
            ImportConstant.SpecialValueType nowType;
            // 特殊値の判定
            var isSpecial = IsSpecial(value, specials, out nowType);
            // A sample that matches any entry of specials never reaches the count, the sum or the
            // display extremes. Only OVER and MINUSOVER leave a trace, and a match on any other
            // special type, NONE included, is dropped without effect.
            if (isSpecial)
            {
                // Reading specials[OVER] below cannot throw, because nowType only equals OVER when
                // IsSpecial found that very key while enumerating this same dictionary.
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The stored maximum is overwritten outright rather than compared, and this
                    // sample's index replaces the earlier one. Later ordinary samples still
                    // compete against the stored value through IsGreaterThan, so the value can be
                    // replaced again.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    // maxIndex moves with max so that the apply step always has the index of
                    // whatever max currently holds.
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // Lower-side mirror of the OVER branch: min and minIndex are replaced outright
                    // by the MINUSOVER value and the index of this sample.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                // Returning here keeps special values out of avg as well. A channel whose every
                // sample is special keeps avg at whatever value the dictionary already held, and
                // its count stays 0.
                return;
            }
            // Counted only after the special check and before the mean is computed, so
            // dataValidCount equals the number of ordinary samples so far and the divisor below is
            // at least 1.
            dataValidCount[id]++;
            // For floating-point values the comparison is delegated to FilterUtility instead of
            // the built-in operator. The maximum and its index are updated together.
            if (FilterUtility.IsGreaterThan(value, max[id]))
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            // Not an else branch: one sample can update both extremes. If max starts below and min
            // above the first ordinary sample, say 3.5 at index 0, both become 3.5 with index 0.
            if (FilterUtility.IsSmallerThan(value, min[id]))
            {
                min[id] = value;
                // minIndex is written only together with min, keeping the pair consistent.
                minIndex[id] = index;
            }
            // The display extremes use the same comparisons but never see OVER/MINUSOVER, so they
            // bound only real data; the apply step hands them to GetExtendedUpperLower.
            if (FilterUtility.IsGreaterThan(value, dispmax[id]))
            {
                dispmax[id] = value;
            }

            // Updated independently of the dispmax check above, for the same reason that max and
            // min are independent.
            if (FilterUtility.IsSmallerThan(value, dispmin[id]))
            {
                dispmin[id] = value;
            }
            // avg_sekisan holds the running sum of ordinary samples, and the mean is recomputed
            // from it on every call rather than adjusted incrementally. Example: samples 2, 4 and
            // 9 give a sum of 15 after the third call, so avg becomes 15 / 3 = 5. A special value
            // arriving between them changes neither figure.
            avg_sekisan[id] += value;
            // A double sum divided by a long count is floating-point division, so the cast to
            // double leaves the value unchanged.
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }
        /// <summary>
        /// 基礎統計情報集計処理メソッドfloat
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, float value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, float> max, Dictionary<string, float> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, float> specials,
                                                  Dictionary<string, float> dispmax, Dictionary<string, float> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // Same flow as the double overload, for float samples: special check, count, extremes,
            // display extremes, then the running mean. Extremes and specials stay float, while avg
            // and avg_sekisan are double.
            ImportConstant.SpecialValueType nowType;
            // The float IsSpecial compares with an explicit tolerance argument instead of
            // FilterUtility's default.
            var isSpecial = IsSpecial(value, specials, out nowType);
            // On a special match nothing below runs. Only OVER and MINUSOVER write anything, and
            // only to max/min and their indices.
            if (isSpecial)
            {
                // nowType was taken from the keys of specials, so the OVER key is present when it
                // is read below.
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The float MINUSOVER value becomes the minimum even if an ordinary sample was
                    // lower before.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                // Special samples leave dataValidCount, avg_sekisan and dispmax/dispmin as they
                // were.
                return;
            }
            // Only ordinary float samples are counted, which makes this the divisor of the mean.
            dataValidCount[id]++;
            // FilterUtility's float comparison decides whether this sample becomes the new
            // maximum.
            if (FilterUtility.IsGreaterThan(value, max[id]))
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            if (FilterUtility.IsSmallerThan(value, min[id]))
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // dispmax never sees an OVER value written to max above, so it can stay below max.
            if (FilterUtility.IsGreaterThan(value, dispmax[id]))
            {
                dispmax[id] = value;
            }

            if (FilterUtility.IsSmallerThan(value, dispmin[id]))
            {
                dispmin[id] = value;
            }

            // The float value is widened to double before it is added, so the sum accumulates in
            // double precision.
            avg_sekisan[id] += value;
            // Example: float samples 1.5 and 2.5 give a sum of 4.0 and a count of 2, so avg = 2.0.
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }
        /// <summary>
        /// 基礎統計情報集計処理メソッドlong
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, long value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, long> max, Dictionary<string, long> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, long> specials,
                                                  Dictionary<string, long> dispmax, Dictionary<string, long> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // Long version of the per-sample fold. Specials are matched by exact equality, and the
            // extremes use the built-in comparison operators rather than FilterUtility helpers.
            ImportConstant.SpecialValueType nowType;
            var isSpecial = IsSpecial(value, specials, out nowType);
            // Any special match ends the call after the optional OVER/MINUSOVER update.
            if (isSpecial)
            {
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The long OVER value replaces max unconditionally and takes this sample's
                    // index.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The long MINUSOVER value replaces min unconditionally and takes this
                    // sample's index.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                return;
            }
            // Counted after the special filter, so dataValidCount is the number of ordinary long
            // samples for this id.
            dataValidCount[id]++;
            // Strict > means a later sample equal to the current maximum keeps the earlier index.
            // Example: samples 5, 7, 7 at indices 0, 1, 2 end with max 7 and maxIndex 1.
            if (value > max[id])
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            // Strict < applies in the same way: for samples 4, 2, 2 at indices 0, 1, 2, min ends
            // at 2 with minIndex 1.
            if (value < min[id])
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // dispmax keeps the largest ordinary long seen, unaffected by OVER.
            if (value > dispmax[id])
            {
                dispmax[id] = value;
            }

            // dispmin keeps the smallest ordinary long seen, unaffected by MINUSOVER.
            if (value < dispmin[id])
            {
                dispmin[id] = value;
            }
            // Each long is converted to double as it is added, so sums whose magnitude exceeds
            // 2^53 can lose low-order digits.
            avg_sekisan[id] += value;
            // Because the sum is double, integer inputs can yield a fractional mean: samples 10
            // and 15 give 25 / 2 = 12.5.
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }

        /// <summary>
        /// 基礎統計情報集計処理メソッドulong
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, ulong value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, ulong> max, Dictionary<string, ulong> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, ulong> specials,
                                                  Dictionary<string, ulong> dispmax, Dictionary<string, ulong> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // ulong version of the per-sample fold. The extremes stay ulong, while the sum and the
            // mean are double.
            ImportConstant.SpecialValueType nowType;
            // 特殊値の判定
            var isSpecial = IsSpecial(value, specials, out nowType);
            // Exact equality against the ulong specials decides whether the sample is counted at
            // all.
            if (isSpecial)
            {
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The ulong OVER value replaces max and records this index.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The ulong MINUSOVER value replaces min and records this index.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                return;
            }
            // Incremented only for ordinary samples, so the count cast to ulong below is at least
            // 1.
            dataValidCount[id]++;
            // Unsigned comparison. The apply step treats a max still equal to ulong.MinValue,
            // which is 0, as never updated.
            if (value > max[id])
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            // A min still equal to ulong.MaxValue is treated by the apply step as never updated.
            if (value < min[id])
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // Display maximum from ordinary ulong samples only.
            if (value > dispmax[id])
            {
                dispmax[id] = value;
            }

            // Display minimum from ordinary ulong samples only.
            if (value < dispmin[id])
            {
                dispmin[id] = value;
            }

            // Each ulong is widened to double as it is added, so values above 2^53 are rounded in
            // the sum.
            avg_sekisan[id] += value;
            // A double divided by a ulong is floating-point division, and the count is positive
            // here, so the cast keeps the divisor valid. Example: samples 3 and 4 give avg 3.5.
            avg[id] = (double)(avg_sekisan[id] / (ulong)dataValidCount[id]);
        }
        /// <summary>
        /// 基礎統計情報集計処理メソッドint
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, int value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, int> max, Dictionary<string, int> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, int> specials,
                                                  Dictionary<string, int> dispmax, Dictionary<string, int> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // int version, with the same steps as the long overload: int extremes and specials, a
            // double sum and a double mean.
            ImportConstant.SpecialValueType nowType;
            var isSpecial = IsSpecial(value, specials, out nowType);
            // Exact int equality against specials. A match skips everything except the
            // OVER/MINUSOVER extreme update.
            if (isSpecial)
            {
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The int OVER value replaces max with this sample's index.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The int MINUSOVER value replaces min with this sample's index.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                return;
            }
            // Only ordinary int samples increase the count.
            dataValidCount[id]++;
            // Strict comparison: equal later values keep the first index of the maximum.
            if (value > max[id])
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            // Strict comparison: equal later values keep the first index of the minimum.
            if (value < min[id])
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // Display extremes track ordinary int samples only.
            if (value > dispmax[id])
            {
                dispmax[id] = value;
            }

            if (value < dispmin[id])
            {
                dispmin[id] = value;
            }

            // The int is widened to double for the sum. Even a large number of int samples stays
            // exact in double up to 2^53.
            avg_sekisan[id] += value;
            // Mean of the ordinary samples so far, recomputed from the sum and the count.
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }
        /// <summary>
        /// 基礎統計情報集計処理メソッドuint
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, uint value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, uint> max, Dictionary<string, uint> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, uint> specials,
                                                  Dictionary<string, uint> dispmax, Dictionary<string, uint> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // uint version, with the same flow as the other integer overloads.
            ImportConstant.SpecialValueType nowType;
            var isSpecial = IsSpecial(value, specials, out nowType);
            // Exact uint equality against specials filters the sample.
            if (isSpecial)
            {
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The uint OVER value and this index replace max and maxIndex.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The uint MINUSOVER value and this index replace min and minIndex.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                return;
            }
            // Count of ordinary uint samples and divisor of the mean.
            dataValidCount[id]++;
            // Strict unsigned comparison. The apply step for uint has no never-updated check on
            // max, so the starting value of max[id] is what it reports when no sample beats it.
            if (value > max[id])
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            // The apply step treats a min still at uint.MaxValue as never updated.
            if (value < min[id])
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // Display maximum from ordinary samples only.
            if (value > dispmax[id])
            {
                dispmax[id] = value;
            }

            if (value < dispmin[id])
            {
                dispmin[id] = value;
            }
            // Sum in double, then the mean divided by the long count. Example: 1, 2 and 4 give 7 /
            // 3 ≈ 2.333.
            avg_sekisan[id] += value;
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }
        /// <summary>
        /// 基礎統計情報集計処理メソッドshort
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, short value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, short> max, Dictionary<string, short> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, short> specials,
                                                  Dictionary<string, short> dispmax, Dictionary<string, short> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // short version of the per-sample fold. The extremes and specials are short, the sum
            // and mean double.
            ImportConstant.SpecialValueType nowType;
            var isSpecial = IsSpecial(value, specials, out nowType);
            // A short matching any special value is not counted.
            if (isSpecial)
            {
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The short OVER value replaces max with this index.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The short MINUSOVER value replaces min with this index.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                return;
            }
            // Only ordinary short samples are counted.
            dataValidCount[id]++;
            // Strict comparisons, so ties keep the first index.
            if (value > max[id])
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            if (value < min[id])
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // Display extremes track ordinary short samples only.
            if (value > dispmax[id])
            {
                dispmax[id] = value;
            }

            if (value < dispmin[id])
            {
                dispmin[id] = value;
            }
            // The short is widened to double for the sum. Example: -3 and 5 give sum 2 and avg 1.
            avg_sekisan[id] += value;
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }
        /// <summary>
        /// 基礎統計情報集計処理メソッドushort
        /// </summary>
        /// <param name="id"></param>
        /// <param name="value"></param>
        /// <param name="index"></param>
        protected void ProcessStatistics(string id, ushort value, long index, Dictionary<string, long> dataValidCount, Dictionary<string, ushort> max, Dictionary<string, ushort> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                  Dictionary<ImportConstant.SpecialValueType, ushort> specials,
                                                  Dictionary<string, ushort> dispmax, Dictionary<string, ushort> dispmin, Dictionary<string, double> avg_sekisan)
        {
            // ushort version of the per-sample fold. The extremes and specials are ushort, the sum
            // and mean double.
            ImportConstant.SpecialValueType nowType;
            var isSpecial = IsSpecial(value, specials, out nowType);
            // Exact ushort equality against specials decides whether the sample is skipped.
            if (isSpecial)
            {
                if (nowType == ImportConstant.SpecialValueType.OVER)
                {
                    // The ushort OVER value replaces max with this index.
                    max[id] = specials[ImportConstant.SpecialValueType.OVER];
                    maxIndex[id] = index;
                }
                else if (nowType == ImportConstant.SpecialValueType.MINUSOVER)
                {
                    // The ushort MINUSOVER value replaces min with this index.
                    min[id] = specials[ImportConstant.SpecialValueType.MINUSOVER];
                    minIndex[id] = index;
                }
                return;
            }
            // Only ordinary ushort samples are counted.
            dataValidCount[id]++;
            // Strict unsigned comparison. As with uint, the apply step has no never-updated check
            // for the maximum.
            if (value > max[id])
            {
                max[id] = value;
                maxIndex[id] = index;
            }
            if (value < min[id])
            {
                min[id] = value;
                minIndex[id] = index;
            }
            // Display extremes track ordinary ushort samples only.
            if (value > dispmax[id])
            {
                dispmax[id] = value;
            }

            if (value < dispmin[id])
            {
                dispmin[id] = value;
            }
            // The ushort is widened to double before it is added.
            avg_sekisan[id] += value;
            // Mean of the ordinary samples. Example: 100 and 101 give 100.5.
            avg[id] = (double)(avg_sekisan[id] / dataValidCount[id]);
        }
        #endregion

        #region 統計情報のチャンネルメタデータへの反映処理
        /// <summary>
        /// Writes the double statistics gathered by ProcessStatistics into the ChannelMeta of every
        /// channel whose value type is TypeDouble; other channels are left to their own overload.
        /// Each matching id must have entries in max, min, avg, maxIndex and minIndex, and in
        /// dispmax and dispmin when the limits get filled. Ordinary extremes and the mean are
        /// scaled by rate and offset. Special and never-updated extremes get a parsed double
        /// special value without scaling.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                   Dictionary<string, double> max, Dictionary<string, double> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                   Dictionary<string, double> dispmax, Dictionary<string, double> dispmin)
        {
            // Iterates over a list copy of the ids. Only the ChannelMeta objects are changed,
            // never the dictionary itself.
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeDouble)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue))
                {
                    // Reached when either limit still holds its sentinel, _Upper at
                    // double.MinValue or _Lower at double.MaxValue. Both limits are then replaced
                    // together, so a limit that was already set is overwritten too.
                    double extUpper;
                    double extLower;
                    // dispmax/dispmin exclude special values, so the derived range rests on
                    // ordinary data only. GetExtendedUpperLower returns the new pair through its
                    // out parameters.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                // The scaling settings are read once per channel and applied below as value * rate
                // + offset to the ordinary max, the ordinary min and the mean.
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                // The raw extremes are formatted with the invariant culture and "G" so that the
                // text can be looked up as a key in the channel's _SpecialValues table, whose
                // values are type labels compared against "OVER" and "MINUSOVER".
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // max still at double.MinValue means neither an ordinary sample nor an OVER value
                // ever raised it. The statistic then becomes the double-type NONE value, and
                // _MaxIndex is not written.
                if (FilterUtility.IsEqual(max[id], double.MinValue))
                {
                    // 最大値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    // The maximum's text is a key in the channel's special values, for example
                    // after ProcessStatistics stored OVER there. The label maps to the double-type
                    // special value of the same kind, and any other label maps to NONE. No scaling
                    // is applied and _MaxIndex is not written.
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary maximum: written as-is, then scaled when enabled. Example: max 100
                    // with rate 0.5 and offset 10 becomes 100 * 0.5 + 10 = 60.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    // _MaxIndex is set only in this branch, so a special or untouched maximum
                    // leaves any earlier index on the channel.
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // The minimum goes through the same three-way decision, with double.MaxValue as
                // the never-updated marker.
                if (FilterUtility.IsEqual(min[id], double.MaxValue))
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    // Special-label mapping for the minimum, the same as for the maximum and
                    // unscaled.
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary minimum, scaled like the maximum. Example: min 20 with rate 0.5 and
                    // offset 10 becomes 20.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    // _MinIndex is written only for an ordinary minimum.
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is written for every matching channel whatever happened to the
                // extremes. With no ordinary samples it is whatever avg[id] held.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    // Example: avg 12.5 with rate 2 and offset -5 becomes 20.
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Float counterpart for TypeFloat channels. The float extremes are widened to double when
        /// stored in _Statistic, and the never-updated markers are float.MinValue and
        /// float.MaxValue.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                   Dictionary<string, float> max, Dictionary<string, float> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                   Dictionary<string, float> dispmax, Dictionary<string, float> dispmin)
        {
            // Works on a list copy of the ids, and only the channel objects are modified.
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeFloat)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 1e-12f) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 1e-12f))
                {
                    // The limits are compared against the double sentinels with an explicit 1e-12f
                    // tolerance, unlike the default used by the double overload.
                    double extUpper;
                    double extLower;
                    // The float display extremes are passed to GetExtendedUpperLower and become
                    // the channel limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                // The same scaling triple as in the double overload, applied only to ordinary
                // values.
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                // The key is the float's own "G" text, so _SpecialValues keys must match float
                // formatting for the lookup to succeed.
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // Uses FilterUtility.IsEqual against float.MinValue to detect a maximum that
                // nothing raised, which yields the double NONE value.
                if (FilterUtility.IsEqual(max[id], float.MinValue))
                {
                    // 最大値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    // The special label of the float maximum selects the OVER, MINUSOVER or NONE
                    // double value.
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // The float maximum is widened to double before scaling.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    // Index of the sample that produced the ordinary maximum.
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // float.MaxValue left in min means no ordinary sample or MINUSOVER lowered it.
                if (FilterUtility.IsEqual(min[id], float.MaxValue))
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // The float minimum is widened to double, then scaled when enabled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The double mean from ProcessStatistics is copied, then scaled when enabled.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Handles TypeLong channels. The never-updated tests use exact equality with long.MinValue
        /// and long.MaxValue.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                    Dictionary<string, long> max, Dictionary<string, long> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                    Dictionary<string, long> dispmax, Dictionary<string, long> dispmin)
        {
            // Each long channel is processed once, and other types are skipped.
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeLong)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 0.1) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 0.1))
                {
                    // Unset limits are detected with IsEqual on the double sentinels, passing 0.1
                    // as the third argument.
                    double extUpper;
                    double extLower;
                    // The long display extremes feed the extended limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                // A long formats with "G" as plain digits, e.g. 1234 becomes "1234", and that
                // string is the key looked up in _SpecialValues.
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // long.MinValue left in max means it was never raised, so the statistic becomes
                // the NONE value.
                if (max[id] == long.MinValue)
                {
                    // 最大値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    // The label of a special long maximum selects the double value to store.
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Converted to double for _Statistic before scaling; longs beyond 2^53 in
                    // magnitude are rounded by that conversion.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    // Index recorded only for an ordinary long maximum.
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // long.MaxValue left in min marks a minimum that was never lowered.
                if (min[id] == long.MaxValue)
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary long minimum, scaled when enabled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is assigned and scaled as in the other overloads.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Handles TypeUlong channels. The never-updated markers are ulong.MinValue for max and
        /// ulong.MaxValue for min.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                   Dictionary<string, ulong> max, Dictionary<string, ulong> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                   Dictionary<string, ulong> dispmax, Dictionary<string, ulong> dispmin)
        {
            // Channels of other types are passed over by this overload.
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeUlong)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 0.1) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 0.1))
                {
                    double extUpper;
                    double extLower;
                    // The ulong display extremes feed the extended limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                // Invariant "G" text of the ulong extremes, used as _SpecialValues keys.
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // ulong.MinValue is 0, so this branch is taken both when no ordinary sample
                // arrived and when the largest ordinary sample was 0. Either way the statistic
                // becomes the NONE value.
                if (max[id] == ulong.MinValue)
                {
                    // 最大値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    // The label of a special ulong maximum selects OVER, MINUSOVER or NONE.
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // The ulong maximum is converted to double, then scaled when enabled.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // ulong.MaxValue left in min marks a minimum that was never lowered.
                if (min[id] == ulong.MaxValue)
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary ulong minimum, converted and scaled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is copied and scaled.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Handles TypeInt channels with int.MinValue and int.MaxValue as never-updated markers,
        /// otherwise like the long overload.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                   Dictionary<string, int> max, Dictionary<string, int> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                   Dictionary<string, int> dispmax, Dictionary<string, int> dispmin)
        {
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeInt)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 0.1) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 0.1))
                {
                    double extUpper;
                    double extLower;
                    // The int display extremes feed the extended limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // int.MinValue left in max gives the NONE statistic with no index.
                if (max[id] == int.MinValue)
                {
                    // 最大値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary int maximum, converted to double and scaled. Example: 40 with rate
                    // 0.25 and offset 0 gives 10.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // int.MaxValue left in min gives the NONE statistic with no index.
                if (min[id] == int.MaxValue)
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary int minimum, converted and scaled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is copied and scaled.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Handles TypeUint channels. The maximum has no never-updated check here: max[id] goes
        /// straight to the special-value lookup and is otherwise stored, scaled and indexed as an
        /// ordinary maximum.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                   Dictionary<string, uint> max, Dictionary<string, uint> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                   Dictionary<string, uint> dispmax, Dictionary<string, uint> dispmin)
        {
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeUint)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 0.1) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 0.1))
                {
                    double extUpper;
                    double extLower;
                    // The uint display extremes feed the extended limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // With no ordinary samples, max[id] still holds the value it started with. Unless
                // that value's text is a special-value key, it is reported as the maximum along
                // with its index.
                if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // The uint maximum is converted to double and scaled when enabled.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // The minimum keeps its never-updated check against uint.MaxValue.
                if (min[id] == uint.MaxValue)
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary uint minimum, converted and scaled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is copied and scaled.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Handles TypeShort channels with short.MinValue and short.MaxValue as never-updated
        /// markers.
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                    Dictionary<string, short> max, Dictionary<string, short> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                    Dictionary<string, short> dispmax, Dictionary<string, short> dispmin)
        {
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeShort)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 0.1) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 0.1))
                {
                    double extUpper;
                    double extLower;
                    // The short display extremes feed the extended limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // short.MinValue left in max yields the NONE statistic.
                if (max[id] == short.MinValue)
                {
                    // 最大値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary short maximum, converted to double and scaled.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // short.MaxValue left in min yields the NONE statistic.
                if (min[id] == short.MaxValue)
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary short minimum, converted and scaled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is copied and scaled.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        /// <summary>
        /// Handles TypeUshort channels. As in the uint overload, only the minimum has a
        /// never-updated check (ushort.MaxValue).
        /// </summary>
        protected void ApplyUpperLowerStatisticsToChannelMetaData(Dictionary<string, ChannelMeta> channels,
                                                                    Dictionary<string, ushort> max, Dictionary<string, ushort> min, Dictionary<string, double> avg, Dictionary<string, long> maxIndex, Dictionary<string, long> minIndex,
                                                                    Dictionary<string, ushort> dispmax, Dictionary<string, ushort> dispmin)
        {
            foreach (var id in channels.Keys.ToList())
            {
                // データ型が一致しない場合にはスルーする
                if (channels[id]._Data._ValueType != ImportConstant.TypeUshort)
                {
                    continue;
                }
                // upper lowerの書き換え設定
                if (FilterUtility.IsEqual(channels[id]._Value._Upper, double.MinValue, 0.1) ||
                     FilterUtility.IsEqual(channels[id]._Value._Lower, double.MaxValue, 0.1))
                {
                    double extUpper;
                    double extLower;
                    // The ushort display extremes feed the extended limits.
                    FilterUtility.GetExtendedUpperLower(channels[id], dispmax[id], dispmin[id], 0.1, out extUpper, out extLower);
                    channels[id]._Value._Upper = extUpper;
                    channels[id]._Value._Lower = extLower;
                }
                var isScaling = channels[id]._Value._Scaling._IsScaling;
                var rate = channels[id]._Value._Scaling._Rate;
                var offset = channels[id]._Value._Scaling._Offset;
                var strMax = max[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                var strMin = min[id].ToString("G", System.Globalization.CultureInfo.InvariantCulture);
                // max[id] is looked up as a special value directly, and anything else is treated
                // as an ordinary maximum.
                if (channels[id]._SpecialValues.ContainsKey(strMax))
                {
                    if (channels[id]._SpecialValues[strMax] == "OVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMax] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Max = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // The ushort maximum is converted to double and scaled when enabled.
                    channels[id]._Value._Statistic._Max = max[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Max = channels[id]._Value._Statistic._Max * rate + offset;
                    }
                    channels[id]._Value._Statistic._MaxIndex = maxIndex[id];
                }
                // ushort.MaxValue left in min yields the NONE statistic.
                if (min[id] == ushort.MaxValue)
                {
                    // 最小値が未更新の時は特殊値(NONE)
                    channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                }
                else if (channels[id]._SpecialValues.ContainsKey(strMin))
                {
                    if (channels[id]._SpecialValues[strMin] == "OVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.OVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else if (channels[id]._SpecialValues[strMin] == "MINUSOVER")
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.MINUSOVER],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                    else
                    {
                        channels[id]._Value._Statistic._Min = double.Parse(ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.NONE],
                                        System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                else
                {
                    // Ordinary ushort minimum, converted and scaled.
                    channels[id]._Value._Statistic._Min = min[id];
                    if (isScaling)
                    {
                        channels[id]._Value._Statistic._Min = channels[id]._Value._Statistic._Min * rate + offset;
                    }
                    channels[id]._Value._Statistic._MinIndex = minIndex[id];
                }
                // The mean is copied and scaled.
                channels[id]._Value._Statistic._Avg = avg[id];
                if (isScaling)
                {
                    channels[id]._Value._Statistic._Avg = channels[id]._Value._Statistic._Avg * rate + offset;
                }
            }
        }
        #endregion

        #region 汎用処理
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(double value, Dictionary<ImportConstant.SpecialValueType, double> specials, out ImportConstant.SpecialValueType spType)
        {
            // Linear search over specials for the first entry whose value equals the sample under
            // FilterUtility.IsEqual's default comparison. On a match it returns true and reports
            // that entry's type. Otherwise it returns false with spType left at NONE, which is
            // also the result for an empty dictionary.
            var result = false;
            // spType must be assigned on every path because it is an out parameter. NONE doubles
            // as the no-match value, so callers must check the return value to tell a NONE match
            // from no match.
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (FilterUtility.IsEqual(value, sp.Value))
                {
                    result = true;
                    spType = sp.Key;
                    // Stops at the first match, so if two types share a value, the one the
                    // dictionary enumerates first decides the type.
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(float value, Dictionary<ImportConstant.SpecialValueType, float> specials, out ImportConstant.SpecialValueType spType)
        {
            // Float version. It compares with an explicit 1e-12f tolerance and otherwise follows
            // the same first-match search.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                // A match here makes ProcessStatistics skip the float sample.
                if (FilterUtility.IsEqual(value, sp.Value, 1e-12f))
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(long value, Dictionary<ImportConstant.SpecialValueType, long> specials, out ImportConstant.SpecialValueType spType)
        {
            // Integer versions like this one use exact equality with no tolerance, so a sample
            // must equal the special value bit for bit.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (value == sp.Value)
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(ulong value, Dictionary<ImportConstant.SpecialValueType, ulong> specials, out ImportConstant.SpecialValueType spType)
        {
            // ulong version of the exact first-match search.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (value == sp.Value)
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(int value, Dictionary<ImportConstant.SpecialValueType, int> specials, out ImportConstant.SpecialValueType spType)
        {
            // int version of the exact first-match search.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (value == sp.Value)
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(uint value, Dictionary<ImportConstant.SpecialValueType, uint> specials, out ImportConstant.SpecialValueType spType)
        {
            // uint version of the exact first-match search.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (value == sp.Value)
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(short value, Dictionary<ImportConstant.SpecialValueType, short> specials, out ImportConstant.SpecialValueType spType)
        {
            // short version of the exact first-match search.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (value == sp.Value)
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// 特殊値かどうかを判定するヘルパー関数
        /// </summary>
        /// <param name="value">変数</param>
        /// <param name="specials">特殊値データDict</param>
        /// <returns></returns>
        private bool IsSpecial(ushort value, Dictionary<ImportConstant.SpecialValueType, ushort> specials, out ImportConstant.SpecialValueType spType)
        {
            // ushort version of the exact first-match search.
            var result = false;
            spType = ImportConstant.SpecialValueType.NONE;
            foreach (var sp in specials)
            {
                if (value == sp.Value)
                {
                    result = true;
                    spType = sp.Key;
                    break;
                }
            }
            return result;
        }
        #endregion
    }
}
