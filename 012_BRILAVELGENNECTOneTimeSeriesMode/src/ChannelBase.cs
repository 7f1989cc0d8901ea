/*
 * Builds OxyPlot-ready plot data for one channel by reading a window of its stored waveform and
 * thinning it to fit the drawing width. A ChannelMetaData object, parsed from a JSON meta file or
 * passed in, is the state every method reads: start/stop ticks, sample interval, trigger, sample
 * count, aggregation levels, value type, scaling and special values. Aggregate sends area plot
 * types to Aggregate_Envelope_MaxMin. Both map the requested X range to raw sample indices, choose
 * an aggregation level and element indices, then stream values through the nested WaveFileIO
 * reader into lists keyed "top", "step", "box", "area_max" and "area_min". Values at or above a
 * threshold derived from the special-value keys are classified, and special ones split lines with
 * DataPoint.Undefined.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Tables;
using OxyPlot;
using OxyPlot.Axes;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.TimeSeries.Common;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// 読取設定データクラス
    /// </summary>
    public class ChannelBase
    {
        #region "定数"
        /// <summary>
        /// 時系列データ表示種別
        /// </summary>
        public enum TimeSeriesValueType
        {
            /// <summary>
            /// Classification returned by GetTimeSeriesValueType. Normal covers values below the
            /// special threshold and values not listed as special. Special covers listed values
            /// whose label is not an over label. P_Over and M_Over are the "+OVER"/"OVER" and
            /// "-OVER"/"MINUSOVER" labels.
            /// </summary>
            Normal = 0,
            Special,
            P_Over,
            M_Over,
        }
        #endregion

        #region "フィールド"
        /// <summary>
        /// コンストラクタ(メタファイル指定)
        /// </summary>
        /// <param name="pathChannelMetaData">チャンネルメタファイルパス</param>
        protected ChannelBase(String pathChannelMetaData)
        {
            // チャンネルメタファイル読込
            mMeta = ChannelMeta.LoadFromJson(pathChannelMetaData);

            // 時系列波形データファイルパス決定
            if (mMeta != null)
            {
                // メタファイルと同じフォルダのチャンネルデータファイルを指定
                this.mMeta.ChannelDataFile = Path.Combine(Path.GetDirectoryName(pathChannelMetaData), String.Format("{0}.bin.crf", this.mMeta._Data._Id));
            }
          
        }

        /// <summary>
        /// コンストラクタ(メタファイル指定)
        /// </summary>
        /// <param name="metaData">チャンネルメタデータ</param>
        protected ChannelBase(ChannelMetaData metaData)
        {
            // チャンネルメタデータ設定
            this.mMeta = metaData;
        }
        #endregion

        #region "公開プロパティ"
        /// <summary>
        /// 読取データプロパティ
        /// </summary>
        ChannelMetaData mMeta = null;
        /// <summary>
        /// 読取データプロパティ
        /// </summary>
        public ChannelMetaData Meta
        {
            // The meta object is shared by reference. Every later call reads its time, data and
            // aggregation sections directly, so replacing it through the setter changes how all
            // later index and X conversions behave.
            get { return this.mMeta; }
            // The setter only swaps the reference. ChannelDataFile is not recomputed the way the
            // path-based constructor computes it.
            set { this.mMeta = value; }
        }
        #endregion

        #region "公開メソッド"

        /// <summary>
        /// 間引きデータ取得
        /// </summary>
        /// <param name="isAbsX">絶対時刻か</param>
        /// <param name="minX_Required">範囲開始データ値</param>
        /// <param name="maxX_Required">範囲終了データ値</param>
        /// <param name="width_Pixel">描画域の幅(ピクセル)</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns>間引きデータ</returns>
        public Dictionary<String, List<Object>> Aggregate(bool isAbsX, double minX_Required, double maxX_Required, int width_Pixel, bool isRelativeZeroPosTrig)
        {
            // Area plot types are drawn as two envelope lines rather than one line, so they need
            // the two-values-per-sample layout handled by Aggregate_Envelope_MaxMin. Every other
            // plot type continues below.
            if (this.mMeta._PlotType == "LINE_AREA"
                || this.mMeta._PlotType == "STEP_AREA_LOG"
                || this.mMeta._PlotType == "STEP_AREA_ANA")
            {
                // That method returns its own dictionary with the same five keys, so callers can
                // index the result the same way for every plot type.
                return Aggregate_Envelope_MaxMin(isAbsX, minX_Required, maxX_Required, width_Pixel, isRelativeZeroPosTrig);
            }

            // 集約ファクター取得
            var factor = this.mMeta._Data._Aggr._Factor;
            string filePath = String.Empty;
            long lngLevelPosition = 0;
            long lngMinPosition = 0;
            long lngMaxPosition = 0;
            // All five keys exist on every return path, including the early empty returns, so
            // callers can index any key without checking. This method itself only fills "top" or
            // "step" at level 0 and "box" at higher levels.
            var retPlotData = new Dictionary<String, List<Object>>()
            {
                { "top", new List<Object>() },
                { "step", new List<Object>() },
                { "box", new List<Object>() },
                { "area_max", new List<Object>() },
                { "area_min", new List<Object>() }
            };

            //ミニマムデータのMIN,MAXが異常値でなければGetValueをとる
            double dThreshold = this.GetSpecialValueThreshold();
            // IsPlotRequired returns raw-sample indices through the out parameters. It returns
            // false when the requested range has no width or does not overlap the recorded span,
            // and the caller then gets empty lists.
            if (!this.IsPlotRequired(isAbsX, minX_Required, maxX_Required, out lngMinPosition, out lngMaxPosition, isRelativeZeroPosTrig))
            {
                return retPlotData;
            }

            // 表示範囲から集約レベル決定
            var unit_Required = GetAggrUnit_Required(isAbsX, minX_Required, maxX_Required);
            // unit_Required is the number of raw samples that fall into one screen pixel. The
            // chosen level is the coarsest listed level whose unit stays below it, so each pixel
            // still gets at least one element.
            var levelNoAggr = this.GetAggrLevel_ForSearch(unit_Required);
            // unit_Aggr is what an element index is multiplied by to get back a raw sample index
            // for the X position. It is also the divisor used when converting raw indices into
            // element indices.
            var unit_Aggr = CommonUtility.GetAggregionUnit(factor, levelNoAggr);
            // unit_Additional is how many elements of the chosen level share one pixel. Example:
            // unit_Required 10 and a level unit of 4 gives floor(10/4) = 2, so elements are
            // merged. A value of 0 or 1 means each element is drawn on its own.
            var unit_Additional = GetAggrUnit_Additional(factor, unit_Required, levelNoAggr);

            // 集約レベルの時刻、ファイルパス特定
            filePath = this.mMeta.GetLevelFileName(levelNoAggr);
            // Returns -1 when the chosen level is not in the aggregation list. That case is
            // checked after the file-existence test and before GetAggrMaxIndex, which looks the
            // same level up in the list.
            lngLevelPosition = this.GetAggrPosition(levelNoAggr);
            // For the per-file channel type WaveFileIO opens this path directly, so a missing file
            // ends the call with empty lists instead of an exception.
            if (!File.Exists(filePath))
            {
                return retPlotData;
            }

            // ファイルストリームセット
            if (lngLevelPosition < 0)
            {
                // ポジションがなければ終了
                return retPlotData;
            }

            // インデックス計算
            var minIndex = this.GetAggrMinIndex(factor, levelNoAggr, lngMinPosition);
            // The end index is clamped to the level's element count minus one. The
            // negative-position return above is what guarantees that the lookup by level inside
            // GetAggrMaxIndex finds an entry.
            var maxIndex = this.GetAggrMaxIndex(factor, levelNoAggr, lngMaxPosition);

            // X軸値と読み込みインデックス間の平滑化
            var unitScale = this.GetAggrUnit_Scale(minIndex, maxIndex, width_Pixel);

            // The reader either opens filePath itself or, for channels not stored one per file,
            // forwards reads to ChannelSameIO. Either way it returns values already scaled or
            // replaced by their special-value numbers.
            using (WaveFileIO waveFileIO = new WaveFileIO(filePath, levelNoAggr, this.Meta._Data, this.Meta._Value, this.Meta._SpecialValues))
            {
                //領域をとる場合に利用
                double dMax = Double.MaxValue;
                double dMin = Double.MinValue;
                double dTopPre = 0;
                double dXPosPre = 0;

                // Level 0 stores one value per sample, except in envelope mode. Higher levels
                // store three values per element, read further below.
                if (levelNoAggr <= 0)
                {
                    // CompressX keeps no state of its own: min_max[0] holds the running minimum
                    // and min_max[1] the running maximum of the current pixel column.
                    CompressX compressX = new CompressX();
                    double[] min_max = new double[2];
                    // Pixel column of the first read index. The column changes whenever
                    // floor(index * unitScale) moves to the next integer.
                    var pointXPre = (long)(minIndex * unitScale);

                    List<Object> listPointBase = null;
                    // A STEP plot type puts its points in "step"; every other non-area type uses
                    // "top".
                    if (this.mMeta._PlotType == "STEP")
                    {
                        listPointBase = retPlotData["step"];
                    }
                    else
                    {
                        listPointBase = retPlotData["top"];
                    }

                    // Advances from the level's start to the first needed sample, one value per
                    // sample. Example: _ValueLength 4 and minIndex 100 move the read position 400
                    // bytes forward.
                    lngLevelPosition += this.Meta._Data._ValueLength * minIndex;
                    // Seek must run before the first ReadDouble. In file mode it fills the read
                    // buffer; in shared mode it sets the record index that reads start from.
                    waveFileIO.Seek(lngLevelPosition);
                    TimeSeriesValueType elementSpecialPre = TimeSeriesValueType.Normal;
                    long indexPre = minIndex;
                    // The loop is inclusive of maxIndex and reads exactly one value per index, so
                    // the stream stays in step with i.
                    for (long i = minIndex; i <= maxIndex; i++)
                    {
                        var value = waveFileIO.ReadDouble();
                        // The X value comes from the raw sample index (element index times
                        // unit_Aggr), so positions line up with the raw time axis at every level.
                        var posXPre = this.GetDoubleX(isAbsX, i * unit_Aggr, isRelativeZeroPosTrig);
                        // At most one element per pixel, so every value is plotted. When either
                        // this value or the previous one is Special, an Undefined point is
                        // inserted first so OxyPlot does not join the segment to the previous
                        // point.
                        if (unit_Additional <= 1)
                        {
                            var elementSpecial = GetTimeSeriesValueType(value, dThreshold, out double plotValue);
                            if (elementSpecialPre != TimeSeriesValueType.Special && elementSpecial != TimeSeriesValueType.Special)
                            {
                                listPointBase.Add(new DataPoint(posXPre, plotValue));
                            }
                            else
                            {
                                // The special value itself is still added after the break, with
                                // its plot value as read.
                                listPointBase.Add(DataPoint.Undefined);
                                listPointBase.Add(new DataPoint(posXPre, plotValue));
                            }
                            // The classification is carried forward so the next point can tell
                            // whether it follows a special value.
                            elementSpecialPre = elementSpecial;
                            continue;
                        }

                        // Several elements fall into each pixel, so values are folded into one
                        // minimum and maximum per pixel column before anything is emitted.
                        var elementSpecial2 = GetTimeSeriesValueType(value, dThreshold, out double plotValue2);
                        if (i == minIndex)
                        {
                            // Seeds the column's min and max with the first value so comparisons
                            // start from real data.
                            compressX.Reset(value, min_max);
                        }

                        // Example: unitScale 0.5 puts indices 0 and 1 in column 0 and index 2 in
                        // column 1. Reaching index 2 flushes the column built from indices 0 and
                        // 1.
                        var pointXActual = (long)(i * unitScale);
                        if (pointXActual != pointXPre)
                        {
                            // The flushed column is drawn at the X of its first index, and
                            // indexPre then moves to the index that starts the new column.
                            double posXPre2 = this.GetDoubleX(isAbsX, indexPre * unit_Aggr, isRelativeZeroPosTrig);
                            indexPre = i;

                            // Both ends of the column are classified. A special minimum or maximum
                            // decides the break pattern below, and an M_Over value is drawn
                            // negated.
                            var minElementSpecial = this.GetTimeSeriesValueType(min_max[0], dThreshold, out double minPlotValue);
                            var maxElementSpecial = this.GetTimeSeriesValueType(min_max[1], dThreshold, out double maxPlotValue);
                            // When neither column end is Special, a vertical min/max pair is
                            // emitted. An Undefined break goes in front of it only when exactly
                            // one of the previous column or the current value is Special.
                            if (minElementSpecial != TimeSeriesValueType.Special && maxElementSpecial != TimeSeriesValueType.Special)
                            {
                                if (elementSpecialPre != TimeSeriesValueType.Special
                                    && elementSpecial2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase.Add(new DataPoint(posXPre2, minPlotValue));
                                    listPointBase.Add(new DataPoint(posXPre2, maxPlotValue));
                                }
                                else if (elementSpecialPre == TimeSeriesValueType.Special
                                    && elementSpecial2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase.Add(DataPoint.Undefined);
                                    listPointBase.Add(new DataPoint(posXPre2, minPlotValue));
                                    listPointBase.Add(new DataPoint(posXPre2, maxPlotValue));
                                }
                                else if (elementSpecial2 == TimeSeriesValueType.Special
                                    && elementSpecialPre != TimeSeriesValueType.Special)
                                {
                                    listPointBase.Add(DataPoint.Undefined);
                                    listPointBase.Add(new DataPoint(posXPre2, minPlotValue));
                                    listPointBase.Add(new DataPoint(posXPre2, maxPlotValue));
                                }
                                else
                                {
                                    listPointBase.Add(new DataPoint(posXPre2, minPlotValue));
                                    listPointBase.Add(new DataPoint(posXPre2, maxPlotValue));
                                }
                            }
                            else
                            {
                                // When a column end is Special, each of min and max is preceded by
                                // Undefined, so both are drawn as isolated points.
                                listPointBase.Add(DataPoint.Undefined);
                                listPointBase.Add(new DataPoint(posXPre2, minPlotValue));
                                listPointBase.Add(DataPoint.Undefined);
                                listPointBase.Add(new DataPoint(posXPre2, maxPlotValue));
                            }

                            // 融合データをセット
                            elementSpecialPre = maxElementSpecial;
                            // The value that crossed into the new column starts that column's min
                            // and max, so it is not counted in the column that was flushed.
                            compressX.Reset(value, min_max);
                            pointXPre = pointXActual;
                            continue;
                        }
                        // Still inside the same pixel column, the value only widens the running
                        // min/max.
                        compressX.SetMinMax(value, min_max);
                    }
                    // Level 0 ends here; the box logic below is only for aggregated levels.
                    return retPlotData;
                }

                // Aggregated levels store three values per element. Example: _ValueLength 8 and
                // minIndex 50 add 8*3*50 = 1200 bytes.
                lngLevelPosition += this.Meta._Data._ValueLength * 3 * minIndex;
                waveFileIO.Seek(lngLevelPosition);
                for (long i = minIndex; i <= maxIndex; i++)
                {
                    // The three values are read in stored order as valueMax, valueMin and
                    // valueTop. All three must be read on every iteration, even when unused, to
                    // keep the stream aligned.
                    var valueMax = waveFileIO.ReadDouble();
                    var valueMin = waveFileIO.ReadDouble();
                    var valueTop = waveFileIO.ReadDouble();
                    var posX = this.GetDoubleX(isAbsX, i * unit_Aggr, isRelativeZeroPosTrig);
                    var maxElementSpecial = GetTimeSeriesValueType(valueMax, dThreshold, out double maxPlotValuee);
                    var minElementSpecial = GetTimeSeriesValueType(valueMin, dThreshold, out double minPlotValuee);
                    var topElementSpecial = GetTimeSeriesValueType(valueTop, dThreshold, out double topPlotValuee);
                    // 集約しない(元データがない)：ポイント表示
                    if (unit_Additional <= 1)
                    {
                        if (maxElementSpecial == TimeSeriesValueType.Special
                            || minElementSpecial == TimeSeriesValueType.Special
                            || topElementSpecial == TimeSeriesValueType.Special)
                        {
                            // Any special component hides the box through Show = false rather than
                            // dropping it, so the box list still has one entry per element.
                            var boxObj = new DataBox { X = posX, Y = minPlotValuee, Width = 0, Height = topPlotValuee - minPlotValuee, V = maxPlotValuee, Show = false };
                            retPlotData["box"].Add(boxObj);
                        }
                        else
                        {
                            var boxObj = new DataBox { X = posX, Y = minPlotValuee, Width = 0, Height = topPlotValuee - minPlotValuee, V = maxPlotValuee, Show = true };
                            retPlotData["box"].Add(boxObj);
                        }
                        continue;
                    }

                    // 集約(元データが多すぎる)：BOX表示
                    if (i == minIndex)
                    {
                        dMax = valueMin;
                        dMin = valueTop;
                        dTopPre = valueMax;
                        dXPosPre = posX;
                    }

                    // 前データとMIN/MAXxに差分があれば前データをBOXデータに追加する
                    if (dMax != valueMin || dMin != valueTop || i == maxIndex)
                    {
                        // The box ends at the X of the previous element. Example: a run over
                        // elements 10 to 13 broken at 14 spans from X(10) to X(13).
                        double posXPre2 = this.GetDoubleX(isAbsX, (i - 1) * unit_Aggr, isRelativeZeroPosTrig);

                        // The stored run values are classified again; their plot values, negated
                        // for M_Over, set the box geometry.
                        maxElementSpecial = this.GetTimeSeriesValueType(dTopPre, dThreshold, out double preMaxPlotValue);
                        minElementSpecial = this.GetTimeSeriesValueType(dMax, dThreshold, out double preMinPlotValue);
                        topElementSpecial = this.GetTimeSeriesValueType(dMin, dThreshold, out double preTopPlotValue);
                        if (maxElementSpecial == TimeSeriesValueType.Special
                            || minElementSpecial == TimeSeriesValueType.Special
                            || topElementSpecial == TimeSeriesValueType.Special)
                        {
                            // A box with any special component is still added, with Show = false,
                            // so the run boundaries are preserved.
                            var boxObj = new DataBox { X = dXPosPre, Y = preMinPlotValue, Width = posXPre2 - dXPosPre, Height = preTopPlotValue - preMinPlotValue, V = preMaxPlotValue, Show = false };
                            retPlotData["box"].Add(boxObj);
                        }
                        else
                        {
                            var boxObj = new DataBox { X = dXPosPre, Y = preMinPlotValue, Width = posXPre2 - dXPosPre, Height = preTopPlotValue - preMinPlotValue, V = preMaxPlotValue, Show = true };
                            retPlotData["box"].Add(boxObj);
                        }

                        // The current element, which broke the run, starts the next run.
                        dMax = valueMin;
                        dMin = valueTop;
                        dTopPre = valueMax;
                        dXPosPre = posX;
                        continue;
                    }
                }
            }

            // Also reached when the level-0 branch is skipped and the box loop ends.
            return retPlotData;
        }

        /// <summary>
        /// 間引きデータ取得
        /// </summary>
        /// <param name="isAbsX">絶対時刻か</param>
        /// <param name="minX_Required">範囲開始データ値</param>
        /// <param name="maxX_Required">範囲終了データ値</param>
        /// <param name="width_Pixel">描画域の幅(ピクセル)</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns>間引きデータ</returns>
        public Dictionary<String, List<Object>> Aggregate_Envelope_MaxMin(bool isAbsX, double minX_Required, double maxX_Required, int width_Pixel, bool isRelativeZeroPosTrig)
        {
            // 集約ファクター取得
            var factor = this.mMeta._Data._Aggr._Factor;
            string filePath = String.Empty;
            long lngLevelPosition = 0;
           
            long lngMinPosition = 0;
            long lngMaxPosition = 0;
            // Same five keys as in Aggregate. This method fills "area_max" and "area_min" at level
            // 0 and "box" at aggregated levels.
            var retPlotData = new Dictionary<String, List<Object>>()
            {
                { "top", new List<Object>() },
                { "step", new List<Object>() },
                { "box", new List<Object>() },
                { "area_max", new List<Object>() },
                { "area_min", new List<Object>() }
            };

            //ミニマムデータのMIN,MAXが異常値でなければGetValueをとる
            double dThreshold = this.GetSpecialValueThreshold();
            // Range check, level choice and index clamping follow the same steps and the same
            // early-return rules as in Aggregate.
            if (!this.IsPlotRequired(isAbsX, minX_Required, maxX_Required, out lngMinPosition, out lngMaxPosition, isRelativeZeroPosTrig))
            {
                return retPlotData;
            }

            // 表示範囲から集約レベル決定
            var unit_Required = GetAggrUnit_Required(isAbsX, minX_Required, maxX_Required);
            var levelNoAggr = this.GetAggrLevel_ForSearch(unit_Required);
            var unit_Aggr = CommonUtility.GetAggregionUnit(factor, levelNoAggr);
            var unit_Additional = GetAggrUnit_Additional(factor, unit_Required, levelNoAggr);

            // 集約レベルの時刻、ファイルパス特定
            filePath = this.mMeta.GetLevelFileName(levelNoAggr);
            lngLevelPosition = this.GetAggrPosition(levelNoAggr);
            if (!File.Exists(filePath))
            {
                return retPlotData;
            }

            // ファイルストリームセット
            if (lngLevelPosition < 0)
            {
                // ポジションがなければ終了
                return retPlotData;
            }

            // インデックス計算
            var minIndex = this.GetAggrMinIndex(factor, levelNoAggr, lngMinPosition);
            // As in Aggregate, the earlier negative-position return guarantees the level lookup
            // inside GetAggrMaxIndex succeeds.
            var maxIndex = this.GetAggrMaxIndex(factor, levelNoAggr, lngMaxPosition);

            // X軸値と読み込みインデックス間の平滑化
            var unitScale = this.GetAggrUnit_Scale(minIndex, maxIndex, width_Pixel);

            // For envelope data at level 0 the reader treats two consecutive values as one record,
            // which matches the two reads per index below.
            using (WaveFileIO waveFileIO = new WaveFileIO(filePath, levelNoAggr, this.Meta._Data, this.Meta._Value, this.Meta._SpecialValues))
            {
                // 領域グラフ用
                double dMax = Double.MaxValue;
                double dMin = Double.MinValue;
                double dTopPre = 0;
                double dXPosPre = 0;

                // Level 0 of an envelope channel stores two values per sample. Each value is drawn
                // as its own line.
                if (levelNoAggr <= 0)
                {
                    // MINMAXライン
                    // ミニマムデータ
                    double[] min_max_l1 = new double[2];
                    // Separate min/max buffers, one per envelope line, so the two lines are
                    // compressed independently.
                    double[] min_max_l2 = new double[2];
                    CompressX compressX = new CompressX();
                    var pointXPre = (long)(minIndex * unitScale);

                    List<Object> listPointBase_l1 = null;
                    List<Object> listPointBase_l2 = null;

                    // The first stored value of each pair feeds "area_max" and the second feeds
                    // "area_min".
                    listPointBase_l1 = retPlotData["area_max"];
                    listPointBase_l2 = retPlotData["area_min"];

                    // Each sample takes two values. Example: _ValueLength 4 and minIndex 100 move
                    // 800 bytes forward.
                    lngLevelPosition += this.Meta._Data._ValueLength * minIndex * 2;
                    waveFileIO.Seek(lngLevelPosition);
                    TimeSeriesValueType elementSpecialPre_l1 = TimeSeriesValueType.Normal;
                    TimeSeriesValueType elementSpecialPre_l2 = TimeSeriesValueType.Normal;
                    long indexPre = minIndex;

                    // The previous plot values and the is_firstData flag let the step plot types
                    // add a riser point whenever the value changes.
                    double value_l1_Pre = 0;
                    double value_l2_Pre = 0;
                    bool is_firstData = true;

                    // PosX_Pre_step keeps the previous sample's X and PosX_Pre_dataPoint the
                    // current one, so midpoints between samples can be computed.
                    double PosX_Pre_step = 0;
                    double PosX_Pre_dataPoint = 0;

                    for (long i = minIndex; i <= maxIndex; i++)
                    {
                        var value1 = waveFileIO.ReadDouble();
                        var value2 = waveFileIO.ReadDouble();
                        var posXPre = this.GetDoubleX(isAbsX, i * unit_Aggr, isRelativeZeroPosTrig);

                        PosX_Pre_dataPoint = posXPre;
                        // For step area types, every point after the first is drawn at the
                        // midpoint between the previous and the current sample. Example: previous
                        // X 0.010 and current X 0.011 give 0.0105.
                        if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                        {
                            if (!is_firstData)
                            {
                                posXPre = ((PosX_Pre_step + PosX_Pre_dataPoint) / 2);
                            }
                        }
                        // Updated after the midpoint is computed, so the next sample pairs with
                        // this one.
                        PosX_Pre_step = PosX_Pre_dataPoint;

                        // One value or fewer per pixel: every sample is plotted on both lines,
                        // with Undefined breaks next to special values.
                        if (unit_Additional <= 1)
                        {
                            // 集約しない(元データがない)：ポイント表示
                            var elementSpecial_l1 = GetTimeSeriesValueType(value1, dThreshold, out double plotValue_l1);
                            if (elementSpecialPre_l1 != TimeSeriesValueType.Special && elementSpecial_l1 != TimeSeriesValueType.Special)
                            {
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    // A change of value in a step type first adds the old value at
                                    // the midpoint, forming the vertical edge. Example: previous 1
                                    // and current 3 at midpoint 0.0105 give (0.0105, 1) then
                                    // (0.0105, 3).
                                    if (!is_firstData && (plotValue_l1 != value_l1_Pre))
                                    {
                                        listPointBase_l1.Add(new DataPoint(posXPre, value_l1_Pre));
                                    }
                                }
                                listPointBase_l1.Add(new DataPoint(posXPre, plotValue_l1));
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    // On the last index the line is extended to the sample's real
                                    // X, because its own point was placed at the earlier midpoint.
                                    if (i == maxIndex)
                                    {
                                        listPointBase_l1.Add(new DataPoint(PosX_Pre_dataPoint, plotValue_l1));
                                    }
                                }
                            }
                            else
                            {
                                // The special case adds the same step edge, then Undefined, so the
                                // break comes after the horizontal segment ends.
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (!is_firstData && (plotValue_l1 != value_l1_Pre))
                                    {
                                        listPointBase_l1.Add(new DataPoint(posXPre, value_l1_Pre));
                                    }
                                }
                                listPointBase_l1.Add(DataPoint.Undefined);
                                listPointBase_l1.Add(new DataPoint(posXPre, plotValue_l1));
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (i == maxIndex)
                                    {
                                        listPointBase_l1.Add(new DataPoint(PosX_Pre_dataPoint, plotValue_l1));
                                    }
                                }
                            }
                            // The classification is stored per line, so a special on one line does
                            // not break the other.
                            elementSpecialPre_l1 = elementSpecial_l1;

                            // The second line repeats the first line's steps with its own value,
                            // classification and previous value.
                            var elementSpecial_l2 = GetTimeSeriesValueType(value2, dThreshold, out double plotValue_l2);

                            if (elementSpecialPre_l2 != TimeSeriesValueType.Special && elementSpecial_l2 != TimeSeriesValueType.Special)
                            {
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (!is_firstData && (plotValue_l2 != value_l2_Pre))
                                    {
                                        listPointBase_l2.Add(new DataPoint(posXPre, value_l2_Pre));
                                    }
                                }
                                listPointBase_l2.Add(new DataPoint(posXPre, plotValue_l2));
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (i == maxIndex)
                                    {
                                        listPointBase_l2.Add(new DataPoint(PosX_Pre_dataPoint, plotValue_l2));
                                    }
                                }
                            }
                            else
                            {
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (!is_firstData && (plotValue_l2 != value_l2_Pre))
                                    {
                                        listPointBase_l2.Add(new DataPoint(posXPre, value_l2_Pre));
                                    }
                                }
                                listPointBase_l2.Add(DataPoint.Undefined);
                                listPointBase_l2.Add(new DataPoint(posXPre, plotValue_l2));
                                if (this.mMeta._PlotType == "STEP_AREA_LOG" || this.mMeta._PlotType == "STEP_AREA_ANA")
                                {
                                    if (i == maxIndex)
                                    {
                                        listPointBase_l2.Add(new DataPoint(PosX_Pre_dataPoint, plotValue_l2));
                                    }
                                }
                            }
                            elementSpecialPre_l2 = elementSpecial_l2;
                            // The previous values are stored as plot values (negated for M_Over),
                            // which is what the next step edge compares against.
                            value_l1_Pre = plotValue_l1;
                            value_l2_Pre = plotValue_l2;
                            is_firstData = false;
                            continue;
                        }

                        // Both values are classified for every sample, even when they only widen
                        // the running min/max.
                        var elementSpecial_l1_2 = GetTimeSeriesValueType(value1, dThreshold, out double plotValue_l1_2);
                        var elementSpecial_l2_2 = GetTimeSeriesValueType(value2, dThreshold, out double plotValue_l2_2);

                        // The first column is seeded with the classified plot values. Later resets
                        // and SetMinMax calls use the raw values as read.
                        if (i == minIndex)
                        {
                            compressX.Reset(plotValue_l1_2, min_max_l1);
                            compressX.Reset(plotValue_l2_2, min_max_l2);
                        }

                        var pointXActual = (long)(i * unitScale);
                        // Same column test as in Aggregate, and each column is drawn at the X of
                        // its first index.
                        if (pointXActual != pointXPre)
                        {
                            double posXPre2 = this.GetDoubleX(isAbsX, indexPre * unit_Aggr, isRelativeZeroPosTrig);

                            indexPre = i;

                            // 前と現在の集約ライン
                            var minElementSpecial_l1 = this.GetTimeSeriesValueType(min_max_l1[0], dThreshold, out double minPlotValue_l1);
                            var maxElementSpecial_l1 = this.GetTimeSeriesValueType(min_max_l1[1], dThreshold, out double maxPlotValue_l1);

                            // Unlike Aggregate, any Undefined break here goes after the min/max
                            // pair, closing the segment that ends at this column.
                            if (minElementSpecial_l1 != TimeSeriesValueType.Special && maxElementSpecial_l1 != TimeSeriesValueType.Special)
                            {
                                if (elementSpecialPre_l1 != TimeSeriesValueType.Special && elementSpecial_l1_2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase_l1.Add(new DataPoint(posXPre2, minPlotValue_l1));
                                    listPointBase_l1.Add(new DataPoint(posXPre2, maxPlotValue_l1));
                                }
                                else if (elementSpecialPre_l1 == TimeSeriesValueType.Special && elementSpecial_l1_2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase_l1.Add(new DataPoint(posXPre2, minPlotValue_l1));
                                    listPointBase_l1.Add(new DataPoint(posXPre2, maxPlotValue_l1));
                                    listPointBase_l1.Add(DataPoint.Undefined);
                                }
                                else if (elementSpecial_l1_2 == TimeSeriesValueType.Special && elementSpecialPre_l1 != TimeSeriesValueType.Special)
                                {
                                    listPointBase_l1.Add(new DataPoint(posXPre2, minPlotValue_l1));
                                    listPointBase_l1.Add(new DataPoint(posXPre2, maxPlotValue_l1));
                                    listPointBase_l1.Add(DataPoint.Undefined);
                                }
                                else
                                {
                                    listPointBase_l1.Add(new DataPoint(posXPre2, minPlotValue_l1));
                                    listPointBase_l1.Add(new DataPoint(posXPre2, maxPlotValue_l1));
                                }
                            }
                            else
                            {
                                // When a column end is Special, an Undefined follows each of min
                                // and max, so neither is joined to a neighbour.
                                listPointBase_l1.Add(new DataPoint(posXPre2, minPlotValue_l1));
                                listPointBase_l1.Add(DataPoint.Undefined);
                                listPointBase_l1.Add(new DataPoint(posXPre2, maxPlotValue_l1));
                                listPointBase_l1.Add(DataPoint.Undefined);
                            }

                            // 融合データをセット
                            elementSpecialPre_l1 = maxElementSpecial_l1;
                            compressX.Reset(value1, min_max_l1);
                            // The second line is flushed on the same column boundary, so both
                            // lines share the same X positions.
                            var minElementSpecial_l2 = this.GetTimeSeriesValueType(min_max_l2[0], dThreshold, out double minPlotValue_l2);
                            var maxElementSpecial_l2 = this.GetTimeSeriesValueType(min_max_l2[1], dThreshold, out double maxPlotValue_l2);

                            if (minElementSpecial_l2 != TimeSeriesValueType.Special && maxElementSpecial_l2 != TimeSeriesValueType.Special)
                            {
                                if (elementSpecialPre_l2 != TimeSeriesValueType.Special && elementSpecial_l2_2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase_l2.Add(new DataPoint(posXPre2, minPlotValue_l2));
                                    listPointBase_l2.Add(new DataPoint(posXPre2, maxPlotValue_l2));
                                }
                                else if (elementSpecialPre_l2 == TimeSeriesValueType.Special && elementSpecial_l2_2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase_l2.Add(new DataPoint(posXPre2, minPlotValue_l2));
                                    listPointBase_l2.Add(new DataPoint(posXPre2, maxPlotValue_l2));
                                    listPointBase_l2.Add(DataPoint.Undefined);
                                }
                                else if (elementSpecial_l2_2 == TimeSeriesValueType.Special && elementSpecialPre_l2 != TimeSeriesValueType.Special)
                                {
                                    listPointBase_l2.Add(new DataPoint(posXPre2, minPlotValue_l2));
                                    listPointBase_l2.Add(new DataPoint(posXPre2, maxPlotValue_l2));
                                    listPointBase_l2.Add(DataPoint.Undefined);
                                }
                                else
                                {
                                    listPointBase_l2.Add(new DataPoint(posXPre2, minPlotValue_l2));
                                    listPointBase_l2.Add(new DataPoint(posXPre2, maxPlotValue_l2));
                                }
                            }
                            else
                            {
                                listPointBase_l2.Add(new DataPoint(posXPre2, minPlotValue_l2));
                                listPointBase_l2.Add(DataPoint.Undefined);
                                listPointBase_l2.Add(new DataPoint(posXPre2, maxPlotValue_l2));
                                listPointBase_l2.Add(DataPoint.Undefined);
                            }

                            // 融合データをセット
                            elementSpecialPre_l2 = maxElementSpecial_l2;
                            compressX.Reset(value2, min_max_l2);
                            // pointXPre only moves on a flush, so values stay in the current
                            // column until the integer pixel index changes.
                            pointXPre = pointXActual;
                        }
                        else
                        {
                            // Still inside the same column: both running extents widen
                            // independently.
                            compressX.SetMinMax(value1, min_max_l1);
                            compressX.SetMinMax(value2, min_max_l2);
                        }
                        // Kept updated in the compressed path too, although only the uncompressed
                        // step branch reads them.
                        value_l1_Pre = plotValue_l1_2;
                        value_l2_Pre = plotValue_l2_2;
                        is_firstData = false;
                    }
                    // Envelope level 0 ends here; the aggregated box path below matches Aggregate.
                    return retPlotData;
                }

                // Aggregated envelope levels also store three values per element, so the offset
                // and reads are the same as in Aggregate.
                lngLevelPosition += this.Meta._Data._ValueLength * 3 * minIndex;
                waveFileIO.Seek(lngLevelPosition);
                for (long i = minIndex; i <= maxIndex; i++)
                {
                    // Read in stored order, as valueMax, valueMin and valueTop, to keep the stream
                    // aligned.
                    var valueMax = waveFileIO.ReadDouble();
                    var valueMin = waveFileIO.ReadDouble();
                    var valueTop = waveFileIO.ReadDouble();
                    var posX = this.GetDoubleX(isAbsX, i * unit_Aggr, isRelativeZeroPosTrig);
                    var maxElementSpecial = GetTimeSeriesValueType(valueMax, dThreshold, out double maxPlotValuee);
                    var minElementSpecial = GetTimeSeriesValueType(valueMin, dThreshold, out double minPlotValuee);
                    var topElementSpecial = GetTimeSeriesValueType(valueTop, dThreshold, out double topPlotValuee);
                    // 集約しない(元データがない)：ポイント表示
                    if (unit_Additional <= 1)
                    {
                        if (maxElementSpecial == TimeSeriesValueType.Special
                            || minElementSpecial == TimeSeriesValueType.Special
                            || topElementSpecial == TimeSeriesValueType.Special)
                        {
                            var boxObj = new DataBox { X = posX, Y = minPlotValuee, Width = 0, Height = topPlotValuee - minPlotValuee, V = maxPlotValuee, Show = false };
                            retPlotData["box"].Add(boxObj);
                        }
                        else
                        {
                            var boxObj = new DataBox { X = posX, Y = minPlotValuee, Width = 0, Height = topPlotValuee - minPlotValuee, V = maxPlotValuee, Show = true };
                            retPlotData["box"].Add(boxObj);
                        }
                        continue;
                    }

                    // 集約(元データが多すぎる)：BOX表示
                    if (i == minIndex)
                    {
                        dMax = valueMin;
                        dMin = valueTop;
                        dTopPre = valueMax;
                        dXPosPre = posX;
                    }

                    // 前データとMIN/MAXxに差分があれば前データをBOXデータに追加する
                    if (dMax != valueMin || dMin != valueTop || i == maxIndex)
                    {
                        double posXPre2 = this.GetDoubleX(isAbsX, (i - 1) * unit_Aggr, isRelativeZeroPosTrig);

                        maxElementSpecial = this.GetTimeSeriesValueType(dTopPre, dThreshold, out double preMaxPlotValue);
                        minElementSpecial = this.GetTimeSeriesValueType(dMax, dThreshold, out double preMinPlotValue);
                        topElementSpecial = this.GetTimeSeriesValueType(dMin, dThreshold, out double preTopPlotValue);
                        if (maxElementSpecial == TimeSeriesValueType.Special
                            || minElementSpecial == TimeSeriesValueType.Special
                            || topElementSpecial == TimeSeriesValueType.Special)
                        {
                            // Hidden boxes are still kept so the run boundaries survive.
                            var boxObj = new DataBox { X = dXPosPre, Y = preMinPlotValue, Width = posXPre2 - dXPosPre, Height = preTopPlotValue - preMinPlotValue, V = preMaxPlotValue, Show = false };
                            retPlotData["box"].Add(boxObj);
                        }
                        else
                        {
                            var boxObj = new DataBox { X = dXPosPre, Y = preMinPlotValue, Width = posXPre2 - dXPosPre, Height = preTopPlotValue - preMinPlotValue, V = preMaxPlotValue, Show = true };
                            retPlotData["box"].Add(boxObj);
                        }

                        // The element that broke the run starts the next one.
                        dMax = valueMin;
                        dMin = valueTop;
                        dTopPre = valueMax;
                        dXPosPre = posX;
                        continue;
                    }
                }
            }
            // Reached only after the aggregated-level box loop.
            return retPlotData;
        }

        /// <summary>
        /// X軸値取得(開始)
        /// </summary>
        /// <param name="isAbs">絶対時刻か</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns>データ値</returns>
        public double GetDoubleStartX(bool isAbs, bool isRelativeZeroPosTrig)
        {
            // Absolute X is the recording's start in DateTime ticks, converted with OxyPlot's
            // DateTimeAxis encoding so it matches the axis values used elsewhere.
            if (isAbs)
            {
                return DateTimeAxis.ToDouble(new DateTime(this.mMeta._Time._Start));
            }

            // Trigger-relative mode puts X = 0 at the trigger sample. Example: trigger start 500
            // and interval 0.001 make sample 0 sit at -0.5.
            if (this.mMeta._Time._Trigger._IsStart && isRelativeZeroPosTrig)
            {
                long lngStart = 0 - this.mMeta._Time._Trigger._Start;
                return this.mMeta._Time._Interval._Interval * lngStart;
            }

            // Plain relative mode starts at 0 regardless of the trigger.
            return 0.0;
        }

        /// <summary>
        /// X軸値取得(終了)
        /// </summary>
        /// <param name="isAbs">絶対時刻か</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns>データ値</returns>
        public double GetDoubleStopX(bool isAbs, bool isRelativeZeroPosTrig)
        {
            // Absolute stop is taken from the stored stop ticks, not computed from count and
            // interval.
            if (isAbs)
            {
                return DateTimeAxis.ToDouble(new DateTime(this.mMeta._Time._Stop));
            }

            if (this.mMeta._Time._Trigger._IsStart && isRelativeZeroPosTrig)
            {
                // Example: count 2000, trigger 500 and interval 0.001 give 1499 * 0.001 = 1.499.
                // Math.Max keeps the result at 0 or above when the trigger lies past the last
                // sample.
                long lngStop = this.mMeta._Data._Count - 1 - this.mMeta._Time._Trigger._Start;
                return this.mMeta._Time._Interval._Interval * Math.Max(lngStop, 0);
            }

            // The last sample sits at (count - 1) * interval. An empty or single-sample channel
            // gives 0.
            return this.mMeta._Time._Interval._Interval * Math.Max(this.mMeta._Data._Count - 1, 0);
        }
        #endregion

        #region "非公開メソッド"

        /// <summary>
        /// Converts a requested X range into inclusive raw-sample indices. The return value says
        /// whether anything should be drawn; on false the indices are 0 or -1 and must not be used.
        /// </summary>
        protected bool IsPlotRequired(bool isAbs, double minX_Required, double maxX_Required, out long minIndex, out long maxIndex, bool isRelativeZeroPosTrig)
        {
            minIndex = 0;
            maxIndex = 0;
            // A zero-width or reversed range is rejected before any index work, so later division
            // by the range never sees zero from here.
            if (maxX_Required - minX_Required <= double.Epsilon)
            {
                return false;
            }
            // Start and stop are computed in the same X units as the request (ticks-based doubles
            // or seconds, trigger-shifted or not), so the comparisons below are direct.
            double lngStartPos = this.GetDoubleStartX(isAbs, isRelativeZeroPosTrig);
            double lngStopPos = this.GetDoubleStopX(isAbs, isRelativeZeroPosTrig);
            // 指定範囲が読取開始～終了のエリアを包含：読取終了を検索のマックスインデックスに設定
            if (minX_Required <= lngStartPos && lngStopPos <= maxX_Required)
            {
                minIndex = 0;
                maxIndex = this.mMeta._Data._Count - 1;
                return true;
            }

            // 指定範囲が読取エリアの範囲外:終了
            else if (maxX_Required < lngStartPos || lngStopPos < minX_Required)
            {
                minIndex = -1;
                maxIndex = -1;
                return false;
            }

            // 指定範囲が読取範囲内：読取範囲の指定範囲での平面グラフデータ生成
            else if (lngStartPos <= minX_Required && maxX_Required <= lngStopPos)
            {
                minIndex = this.GetIndexMinX(isAbs, minX_Required, isRelativeZeroPosTrig);
                maxIndex = this.GetIndexMaxX(isAbs, maxX_Required, isRelativeZeroPosTrig);
                if (maxIndex < minIndex)
                {
                    maxIndex = minIndex;
                }
                return true;
            }

            // 指定範囲が読取開始より前の場合：読取開始～指定範囲の平面グラフデータ生成
            else if (minX_Required < lngStartPos)
            {
                minIndex = 0;
                maxIndex = this.GetIndexMaxX(isAbs, maxX_Required, isRelativeZeroPosTrig);
                if (maxIndex < minIndex)
                {
                    maxIndex = minIndex;
                }
                return true;
            }

            // 指定範囲が読取終了より後の場合：指定範囲～読取終了の平面グラフデータ生成
            else
            {
                minIndex = this.GetIndexMinX(isAbs, minX_Required, isRelativeZeroPosTrig);
                maxIndex = this.mMeta._Data._Count - 1;
                if (maxIndex < minIndex)
                {
                    minIndex = maxIndex;
                }
                return true;
            }
        }

        /// <summary>
        /// 指定集約レベルの格納ファイルポジション取得
        /// </summary>
        /// <param name="level">集約レベル</param>
        /// <returns>格納ファイルポジション</returns>
        protected long GetAggrPosition(int level)
        {
            // An aggregation level has a byte offset in the file only if it is listed. -1 tells
            // callers to stop before seeking.
            if (!this.mMeta._Data._Aggr._List.Exists(x => x._Level == level))
            {
                return -1;
            }

            return this.mMeta._Data._Aggr._List.Find(x => x._Level == level)._Position;
        }

        /// <summary>
        /// 指定集約ファクター・指定集約のレベルの開始インデックス取得
        /// </summary>
        /// <param name="factor">集約ファクター</param>
        /// <param name="level">集約レベル</param>
        /// <param name="index">開始インデックス(時刻でなくインデックス)</param>
        /// <returns>開始インデックス</returns>
        protected long GetAggrMinIndex(int factor, int level, long index)
            => Math.Max(index / CommonUtility.GetAggregionUnit(factor, level), 0);

        /// <summary>
        /// 指定集約ファクター・指定集約のレベルの終了インデックス取得
        /// </summary>
        /// <param name="factor">集約ファクター</param>
        /// <param name="level">集約レベル</param>
        /// <param name="index">終了インデックス(時刻でなくインデックス)</param>
        /// <returns>終了インデックス</returns>
        protected long GetAggrMaxIndex(int factor, int level, long index)
            => Math.Min(index / CommonUtility.GetAggregionUnit(factor, level), Math.Max(mMeta._Data._Aggr._List.Find(x => x._Level == level)._ElementCount - 1, 0));

        /// <summary>
        /// 指定範囲・表示幅に必要な集約単位取得
        /// </summary>
        /// <param name="isAbs">絶対時刻指定を取得</param>
        /// <param name="minX_Required">範囲開始データ値</param>
        /// <param name="maxX_Required">範囲終了データ値</param>
        /// <returns>指定範囲・表示幅に必要な集約単位</returns>
        protected long GetAggrUnit_Required(bool isAbs, double minX_Required, double maxX_Required)
        {
            // 表示時間範囲、表示単位
            long m_Required = 0;
            // The interval is treated as seconds: multiplied by 10,000,000 it gives the sample
            // spacing in 100-ns DateTime ticks.
            double interval = this.mMeta._Time._Interval._Interval;
            // The pixel width comes from CommonUtility here, not from the width passed to
            // Aggregate, so the level choice and the column scaling can use different widths.
            int width_Pixel = CommonUtility.GetDisplayWidthInPixel();
            if (isAbs)
            {
                // Example: interval 0.001 gives 10,000 ticks per sample. A one-second range of
                // 10,000,000 ticks gives round(1000) + 1 = 1001 samples.
                double t_10Msec = interval * 10 * 1000 * 1000;
                long t_Start = DateTimeAxis.ToDateTime(minX_Required).Ticks;
                m_Required = (long)Math.Round((DateTimeAxis.ToDateTime(maxX_Required).Ticks - t_Start) / t_10Msec) + 1;
            }
            // 相対時刻
            else
            {
                // Relative X is in seconds, so the sample count is the range divided by the
                // interval, without the +1 used for absolute time.
                m_Required = (long)Math.Round((maxX_Required - minX_Required) / interval);
            }
            // Samples per pixel, rounded up. Example: 1001 samples on 1920 pixels gives ceil(0.52)
            // = 1; 10,000 on 1000 gives 10.
            return (long)Math.Ceiling((double)m_Required / (double)width_Pixel);
        }

        /// <summary>
        /// User指定の包含するレベル取得
        /// </summary>
        /// <param name="unit_Required">描画指定面積の最大単位</param>
        /// <returns>User指定の包含するレベル</returns>
        protected int GetAggrLevel_ForSearch(long unit_Required)
        {
            // 初期設定：Level-0データ
            int retLevel = 0;

            // 多段階集約データをループでチェック
            foreach (ChannelMeta.Data.Aggr.AggrData element in mMeta._Data._Aggr._List)
            {
                // 集約データの単位がUser要求量以上であればループを抜ける
                if (element._Unit >= unit_Required)
                {
                    // Stops at the first entry in list order whose unit already reaches the
                    // required unit, so that entry's level is not chosen.
                    break;
                }
                // 集約データのレベルを設定
                retLevel = element._Level;
            }
            // Returns 0 when the first entry already reaches the requirement, and the last entry's
            // level when none does. Example: units 4 and 16 with a requirement of 10 give the
            // level of the unit-4 entry.
            return retLevel;
        }

        /// <summary>
        /// 指定範囲・表示幅に必要な集約単位取得
        /// </summary>
        /// <param name="factor">集約ファクター</param>
        /// <param name="unit_Required">描画指定面積の最大単位</param>
        /// <param name="level">集約レベル</param>
        /// <returns>指定範囲・表示幅に必要な集約単位</returns>
        protected long GetAggrUnit_Additional(int factor, long unit_Required, int level)
        {
            // Number of chosen-level elements per pixel, rounded down. Example: 10 / 4 gives 2,
            // and 3 / 4 gives 0, which callers treat like 1 and draw each element.
            return (int)Math.Floor((double)unit_Required / (double)CommonUtility.GetAggregionUnit(factor, level));
        }

        /// <summary>
        /// 最小X軸からインデックス取得
        /// </summary>
        /// <param name="isAbs">絶対化時刻か</param>
        /// <param name="minX_Required">最小X軸</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns></returns>
        protected long GetIndexMinX(bool isAbs, double minX_Required, bool isRelativeZeroPosTrig)
        {
            // Converts the left edge of a request into a raw sample index. Both branches subtract
            // one sample of margin and clamp at 0.
            var interval = this.mMeta._Time._Interval._Interval;
            if (isAbs)
            {
                DateTime start = DateTimeAxis.ToDateTime(minX_Required);
                long min_Start = start.Ticks;
                var t_Start = this.mMeta._Time._Start;
                var t_10Msec = interval * 10 * 1000 * 1000;
                // Example: 0.25 s after the start in ticks, with 10,000 ticks per sample, gives
                // round(250) - 1 = 249.
                return (long)Math.Max((Math.Round((double)((min_Start - t_Start) / t_10Msec)) - 1), 0);
            }

            double indexMin = 0;
            // トリガーポジションが0以外で、グラフの描画をトリガーポジションを0として行っている場合
            if (this.mMeta._Time._Trigger._IsStart && isRelativeZeroPosTrig)
            {
                // In trigger-relative mode X = 0 is the trigger sample, so the trigger index is
                // added back. Example: X -0.2, interval 0.001 and trigger 500 give -200 + 500 =
                // 300, returned as 299.
                indexMin = Math.Round((double)(minX_Required / interval));
                indexMin += this.mMeta._Time._Trigger._Start;
            }
            else
            {
                indexMin = Math.Round((double)(minX_Required / interval));

            }
            // Subtracting one includes the sample just left of the edge; Math.Max keeps the index
            // at 0 or above.
            return (long)Math.Max(indexMin - 1, 0);

        }

        /// <summary>
        /// 最大X軸からインデックス取得
        /// </summary>
        /// <param name="isAbs">絶対化時刻か</param>
        /// <param name="maxX_Required">最大X軸</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns></returns>
        protected long GetIndexMaxX(bool isAbs, double maxX_Required, bool isRelativeZeroPosTrig)
        {
            // Mirror of GetIndexMinX for the right edge: one sample of margin is added and the
            // index is clamped to the last sample.
            var interval = this.mMeta._Time._Interval._Interval;
            if (isAbs)
            {
                DateTime end = DateTimeAxis.ToDateTime(maxX_Required);
                long max_Start = end.Ticks;
                var t_Start = this.mMeta._Time._Start;
                var t_10Msec = interval * 10 * 1000 * 1000;
                // Example: 0.5 s after the start at 10,000 ticks per sample gives round(500) + 1 =
                // 501, capped at count - 1.
                return (long)Math.Min((Math.Round((double)((max_Start - t_Start) / t_10Msec)) + 1), this.mMeta._Data._Count - 1);
            }

            double indexMax = 0;
            // トリガーポジションが0以外で、グラフの描画をトリガーポジションを0として行っている場合
            if (this.mMeta._Time._Trigger._IsStart && isRelativeZeroPosTrig)
            {
                // The trigger offset is added so a trigger-relative X maps back to an absolute
                // sample index.
                indexMax = Math.Round((double)(maxX_Required / interval));
                indexMax += this.mMeta._Time._Trigger._Start;
            }
            else
            {
                indexMax = Math.Round((double)(maxX_Required / interval));

            }
            // Capped at count - 1, so the read never passes the last sample; a count of 0 gives
            // -1.
            return (long)Math.Min(indexMax + 1, this.Meta._Data._Count - 1);
        }

        /// <summary>
        /// インデックスから時刻取得
        /// </summary>
        /// <param name="isAbs">絶対化時刻か</param>
        /// <param name="index">インデックス</param>
        /// <param name="isRelativeZeroPosTrig">トリガ位置を基準とした相対位置か</param>
        /// <returns>取得数値</returns>
        protected double GetDoubleX(bool isAbs, long index, bool isRelativeZeroPosTrig)
        {
            // Inverse of the index conversions: a raw sample index becomes an X value in the axis
            // units chosen by isAbs and the trigger flag.
            var interval = this.mMeta._Time._Interval._Interval;
            if (isAbs)
            {
                var t_Start = this.mMeta._Time._Start;
                // Example: start ticks S, interval 0.001 and index 250 give S + 2,500,000 ticks,
                // encoded for a DateTimeAxis.
                return DateTimeAxis.ToDouble(new DateTime(t_Start + (Int64)Math.Round(interval * 10.0 * 1000.0 * 1000.0 * index)));
            }

            // トリガーポジションが0以外で、グラフの描画をトリガーポジションを0として行っている場合
            if (this.mMeta._Time._Trigger._IsStart && isRelativeZeroPosTrig)
            {
                // Example: index 300, trigger 500 and interval 0.001 give -0.2, so the trigger
                // sample lands at 0.
                long indexMin = index - this.mMeta._Time._Trigger._Start;
                return this.mMeta._Time._Interval._Interval * indexMin;
            }

            // Plain relative X counts from the first sample.
            return this.mMeta._Time._Interval._Interval * index;
        }

        /// <summary>
        /// X軸と集約しないた集約の時刻間隔の平滑値取得
        /// </summary>
        /// <param name="minX_Required">X軸最小値</param>
        /// <param name="maxX_Required">X軸最大値</param>
        /// <param name="width_Pixel">描画域の幅(ピクセル)</param>
        /// <returns>X軸と集約しない地引きのインデックス平滑値</returns>
        protected double GetAggrUnit_Scale(double minX_Required, double maxX_Required, int width_Pixel)
        {
            // Called with element indices, not X values: the result is pixels per element.
            // Example: width 800 and indices 0 to 3999 give about 0.2, so about five elements
            // share one pixel column.
            return width_Pixel / (maxX_Required - minX_Required);
        }

        /// <summary>
        /// 時系列データ以上取得
        /// </summary>
        /// <param name="dValue">ロード値</param>
        /// <param name="dThreshold">特殊値閾値</param>
        /// <param name="dPlot">プロット値(絶対値丸める)</param>
        /// <returns>時系列データ以上</returns>
        private TimeSeriesValueType GetTimeSeriesValueType(double dValue, double dThreshold, out double dPlot)
        {
            // The plot value starts as the raw value and is only changed for M_Over.
            dPlot = dValue;
            // Anything below the threshold is Normal without a lookup. With no special values the
            // threshold is Double.MaxValue, so every smaller value skips the string formatting.
            if (dValue < dThreshold)
            {
                return TimeSeriesValueType.Normal;
            }
            // Special values are matched by exact round-trip text in invariant culture, so the
            // meta keys must use the same "G" formatting to be found.
            string strSpVal = dValue.ToString("G", CultureInfo.InvariantCulture);
            if (Meta.SpecialPlotValues.ContainsKey(strSpVal))
            {
                // Labels are compared in upper case, so "+over" and "Over" both count as P_Over.
                if (Meta.SpecialPlotValues[strSpVal].ToUpperInvariant() == "+OVER"
                    || Meta.SpecialPlotValues[strSpVal].ToUpperInvariant() == "OVER")
                {
                    return TimeSeriesValueType.P_Over;
                }
                if (Meta.SpecialPlotValues[strSpVal].ToUpperInvariant() == "-OVER"
                    || Meta.SpecialPlotValues[strSpVal].ToUpperInvariant() == "MINUSOVER")
                {
                    // A negative over value is drawn mirrored, so it shows below the axis.
                    dPlot = -dValue;
                    return TimeSeriesValueType.M_Over;
                }
                // Any other listed label is Special, which makes the callers break lines around
                // it.
                return TimeSeriesValueType.Special;
            }

            // Values at or above the threshold that are not listed are ordinary data.
            return TimeSeriesValueType.Normal;
        }

        /// <summary>
        /// 特殊値閾値取得
        /// </summary>
        /// <returns>特殊値閾値</returns>
        private double GetSpecialValueThreshold()
        {
            // Returned when there are no special values, so only a value equal to MaxValue reaches
            // the lookup.
            double dDefaultThreshold = Double.MaxValue;

            Dictionary<String, String> dictSp = Meta.SpecialPlotValues;
            if (dictSp == null
                || dictSp.Count == 0)
            {
                return dDefaultThreshold;
            }

            // The threshold comes from the special-value keys, so the lookup is skipped for
            // ordinary values below the smallest special one.
            return GetThresholdInternal(dictSp.Keys.ToList());
        }

        /// <summary>
        /// Helper that keeps no state: both methods write into the two-element array the caller
        /// owns, index 0 for the minimum and 1 for the maximum.
        /// </summary>
        private class CompressX
        {
            /// <summary>
            /// Starts a new extent at a single value, so min and max are equal until SetMinMax
            /// widens them.
            /// </summary>
            public void Reset(double value, double[] min_max)
            {
                min_max[0] = value;
                min_max[1] = value;
            }

            /// <summary>
            /// Only widens the extent, and the two checks are independent. Equal values and NaN
            /// leave it unchanged, because every comparison with NaN is false.
            /// </summary>
            public void SetMinMax(double value, double[] min_max)
            {
                if (value < min_max[0])
                {
                    min_max[0] = value;
                }

                if (value > min_max[1])
                {
                    min_max[1] = value;
                }
            }
        }

        /// <summary>
        /// 読取値型毎の特殊値から閾値を求める
        /// </summary>
        /// <param name="spValues"></param>
        /// <returns></returns>
        private double GetThresholdInternal(List<String> spValues)
        {
            // The smallest key parsed as a number is the base of the threshold. A key that does
            // not parse as a number makes double.Parse throw here.
            var minValue = spValues.Select(v => double.Parse(v, NumberStyles.Float, CultureInfo.InvariantCulture)).ToList().Min();

            // In "G5" form large or small values carry an exponent, such as "9.99E+30". Splitting
            // on 'E' yields the mantissa and the exponent.
            var expValues = minValue.ToString("G5", CultureInfo.InvariantCulture).Split(new char[] { 'E' }, StringSplitOptions.RemoveEmptyEntries);
            // Only an exponent form gives exactly two parts. Plain forms such as "12345" fall
            // through and return the value itself.
            if (expValues != null && expValues.Count() == 2
                    && double.TryParse(expValues[0], NumberStyles.Float, CultureInfo.InvariantCulture, out double rev)
                    && int.TryParse(expValues[1], NumberStyles.Integer, CultureInfo.InvariantCulture, out int exp))
            {
                // Builds one unit at the value's own power of ten, such as "1E+30" or "1E-5".
                string strChgExp = String.Format("{0}E{1}{2}", 1, exp >= 0 ? "+" : String.Empty, exp.ToString());

                // Example: 9.99E+30 - 1E+30 = 8.99E+30, and 1.5E-05 - 1E-5 = 5E-06. The threshold
                // lies one unit of the leading digit below the smallest special value.
                return minValue - double.Parse(strChgExp, NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            return minValue;
        }

        /// <summary>
        /// Reads consecutive waveform values as scaled doubles. It either buffers a file opened on
        /// its own or forwards every read to ChannelSameIO, depending on the channel's storage
        /// type. Seek must be called before the first ReadDouble.
        /// </summary>
        private class WaveFileIO : IDisposable
        {
            bool disposed = false;
            FileStream fileStream = null;
            BinaryReader binaryReader = null;
            /// <summary>
            /// Read buffer for file mode and its cursor. A refill happens only when the cursor
            /// reaches the end of the last block read.
            /// </summary>
            byte[] mReadBytes = null;
            int mReadPos = 0;
            /// <summary>
            /// 65,536 bytes, a multiple of every value length read here, so starting from a value
            /// boundary no value straddles two buffer blocks.
            /// </summary>
            int mMAX_BUFFER = 1024 * 64;


            int mLevel = -1;
            ChannelMeta.Data metaData = null;
            ChannelMeta.Value metaValue = null;
            Dictionary<string, string> metaSpecial = null;
            /// <summary>
            /// Special values keyed by the raw value type, for the integer types in ReadDouble;
            /// built once in the constructor.
            /// </summary>
            Dictionary<object, string> metaRawSpecial = null;

            /// <summary>
            /// Shared-mode position: mIndex is the record index and mPosition counts values already
            /// taken from it. mPositionMax is the number of values per record: 1 for plain level 0,
            /// 2 for envelope level 0, 3 for aggregated levels.
            /// </summary>
            long mIndex = -1;
            int mPosition = 0;
            int mPositionMax = 1;

            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="file_name">入力ファイルパス</param>
            /// <param name="level">アナライザレベル</param>
            /// <param name="metaData">波形データメタ情報</param>
            /// <param name="metaValue">波形値メタ情報</param>
            /// <param name="metaSpecial">特殊値メタ情報</param>
            public WaveFileIO(String file_name, int level, ChannelMeta.Data metaData, ChannelMeta.Value metaValue, Dictionary<string, string> metaSpecial)
            {
                this.mLevel = level;
                this.metaData = metaData;
                this.metaValue = metaValue;
                this.metaSpecial = metaSpecial;

                // Built before the storage branch, so the raw-key map exists in both modes.
                metaRawSpecial = GetMetaRawSpecial(metaSpecial, metaData);

                // For channels not stored one per file, no stream is opened; only the record width
                // is set and reads go to ChannelSameIO.
                if (this.metaData._Direct._DataChannelType != Common.Constant.ChannelTypeEachFile)
                {
                    if (this.mLevel != 0)
                    {
                        // Aggregated levels hold three values per record, matching the three reads
                        // per element in the callers.
                        this.mPositionMax = 3;
                        return;
                    }
                    else
                    {
                        if (this.metaData._Direct._DataMode == "ENVELOPE")
                        {
                            // Envelope level 0 holds two values per record; other level-0 data
                            // keeps the default of one.
                            this.mPositionMax = 2;
                        }
                        return;
                    }
                }

                // FileShare.ReadWrite lets the file be opened while another handle may still be
                // writing to it.
                fileStream = new FileStream(file_name, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                if (fileStream != null)
                {
                    binaryReader = new BinaryReader(fileStream);
                }
            }

            /// <summary>
            /// 読込みファイルポインタ移動
            /// </summary>
            /// <param name="offset">移動オフセット</param>
            public void Seek(long offset)
            {
                // In shared mode the byte offset from the callers is turned back into a record
                // index by dividing by the record size.
                if (fileStream == null)
                {
                    if (this.mLevel == 0)
                    {
                        if (this.metaData._Direct._DataMode == "ENVELOPE")
                        {
                            // Example: _ValueLength 4 and offset 800 give record 100, since each
                            // envelope record holds two values.
                            this.mIndex = offset / (this.metaData._ValueLength * 2);

                          
                        }
                        else
                        {
                            this.mIndex = offset / (this.metaData._ValueLength);

                           
                        }
                    }
                    else
                    {
                        // Aggregated records hold three values, so offset 1200 with length 8 gives
                        // element 50.
                        this.mIndex = offset / (this.metaData._ValueLength * 3);
                    }
                    // Only the record index is set here; mPosition is left as it is, so the first
                    // read after construction still reads that record.
                    ChannelSameIO.SetReadCHOffset(this.mLevel, this.metaData, this.mIndex);
                    return;
                }

                // In file mode the stream is positioned and a first block read at once, so
                // ReadDouble starts at buffer offset 0.
                fileStream.Position = offset;
                this.mReadPos = 0;
                this.mReadBytes = binaryReader.ReadBytes(mMAX_BUFFER);
            }

            /// <summary>
            /// 読込み型に合わせたデータストリームから読込み
            /// </summary>
            /// <returns>データストリームから読込内容</returns>
            public double ReadDouble()
            {
                if (fileStream == null)
                {
                    // The record advances only after mPositionMax values have been taken. Example:
                    // with three values per record, reads 1 to 3 stay on the sought element and
                    // read 4 moves to the next one.
                    if (this.mPosition >= this.mPositionMax)
                    {
                        ChannelSameIO.SetReadCHOffset(this.mLevel, this.metaData, ++this.mIndex);
                        // Set to 1, not 0, because the read that advanced the record consumes its
                        // first value.
                        this.mPosition = 1;
                    }
                    else
                    {
                        this.mPosition++;
                    }

                    // ChannelSameIO gets the same special and scaling metadata, so both modes
                    // return comparable values.
                    return ChannelSameIO.ReadCHDataDouble(this.mLevel, this.metaData, this.metaValue, this.metaSpecial, this.metaRawSpecial);
                }

                // Refills after the cursor passes the block. Near the end of the file the block
                // read can be shorter than the buffer size.
                if(this.mReadPos >= this.mReadBytes.Length)
                {
                    this.mReadPos = 0;
                    this.mReadBytes = binaryReader.ReadBytes(mMAX_BUFFER);
                }


                double resultValue = 0d;
                // The stored type decides how many bytes are decoded. Special raw values are
                // replaced by the number mapped to their label, and only other values are scaled
                // as raw * rate + offset.
                switch (metaData._ValueType)
                {
                    case "FLOAT":
                        float resultFLOAT = BitConverter.ToSingle(mReadBytes, mReadPos);

                        string strResultFLOAT = resultFLOAT.ToString("G", CultureInfo.InvariantCulture);
                        // Floating types are matched by their "G" text against the string-keyed
                        // special map, so the key spelling must round-trip exactly.
                        if (metaSpecial.ContainsKey(strResultFLOAT))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaSpecial[strResultFLOAT]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultFLOAT * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultFLOAT;
                        }
                        break;
                    case "DOUBLE":
                        double resultDOUBLE = BitConverter.ToDouble(mReadBytes, mReadPos);

                        string strResultDOUBLE = resultDOUBLE.ToString("G", CultureInfo.InvariantCulture);
                        if (metaSpecial.ContainsKey(strResultDOUBLE))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaSpecial[strResultDOUBLE]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultDOUBLE * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultDOUBLE;
                        }
                        break;
                    case "SHORT":
                        short resultSHORT = BitConverter.ToInt16(mReadBytes, mReadPos);

                        // Integer types are matched against boxed keys. Boxed equality needs the
                        // same type, which holds because GetMetaRawSpecial parsed the keys as this
                        // type.
                        if (metaRawSpecial.ContainsKey(resultSHORT))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[resultSHORT]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultSHORT * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultSHORT;
                        }
                        break;
                    case "USHORT":
                        ushort resultUSHORT = BitConverter.ToUInt16(mReadBytes, mReadPos);

                        if (metaRawSpecial.ContainsKey(resultUSHORT))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[resultUSHORT]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultUSHORT * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultUSHORT;
                        }
                        break;
                    case "INT":
                        int resultINT = BitConverter.ToInt32(mReadBytes, mReadPos);

                        if (metaRawSpecial.ContainsKey(resultINT))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[resultINT]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultINT * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultINT;
                        }
                        break;
                    case "UINT":
                        uint resultUINT = BitConverter.ToUInt32(mReadBytes, mReadPos);

                        if (metaRawSpecial.ContainsKey(resultUINT))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[resultUINT]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultUINT * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultUINT;
                        }
                        break;
                    case "LONG":
                        long resultLONG = BitConverter.ToInt64(mReadBytes, mReadPos);

                        if (metaRawSpecial.ContainsKey(resultLONG))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[resultLONG]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultLONG * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultLONG;
                        }
                        break;
                    case "ULONG":
                        ulong resultULONG = BitConverter.ToUInt64(mReadBytes, mReadPos);

                        if (metaRawSpecial.ContainsKey(resultULONG))
                        {
                            resultValue = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse[metaRawSpecial[resultULONG]], NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        else if (metaValue._Scaling._IsScaling)
                        {
                            resultValue = resultULONG * metaValue._Scaling._Rate + metaValue._Scaling._Offset;
                        }
                        else
                        {
                            resultValue = resultULONG;
                        }
                        break;
                    // An unknown type gives 0 but still advances the cursor by the value length,
                    // so later reads stay aligned.
                    default:
                        resultValue = 0.0;
                        break;
                }

                // The cursor moves by the declared value length, which must match the decoded
                // type's size for values to stay aligned.
                this.mReadPos += this.metaData._ValueLength;

                return resultValue;
            }

            /// <summary>
            /// デストラクタ
            /// </summary>
            ~WaveFileIO()
            {
                // The finalizer passes false, so it only marks the instance disposed; the managed
                // reader and stream are released only through Dispose.
                Dispose(false);
            }

            /// <summary>
            /// Dispose用メソッド
            /// </summary>
            public void Dispose()
            {
                // Called by the using blocks in both Aggregate methods when reading ends or
                // returns early.
                Dispose(true);
            }

            /// <summary>
            /// Disposeテンプレートメソッド
            /// </summary>
            /// <param name="isDisposing">Dispose指示</param>
            private void Dispose(bool isDisposing)
            {
                // A repeated Dispose does nothing.
                if (this.disposed)
                {
                    return;
                }

                if (isDisposing)
                {
                    // The reader is released before the stream it wraps, and both references are
                    // cleared.
                    if (this.binaryReader != null)
                    {
                        this.binaryReader.Dispose();
                        this.binaryReader = null;
                    }

                    if (this.fileStream != null)
                    {
                        this.fileStream.Dispose();
                        this.fileStream = null;
                    }
                }

                this.disposed = true;
            }

            /// <summary>
            /// 特殊値から生データ型の特殊値を取得
            /// </summary>
            Dictionary<object, string> GetMetaRawSpecial(Dictionary<string, string> metaSpecial, ChannelMeta.Data metaData)
            {
                // Converts the string-keyed special values to keys of the stored raw type, so
                // integer samples can be matched without formatting. Keys that do not parse as
                // that type are skipped, and any exception yields an empty map.
                try
                {
                    Dictionary<object, string> result = new Dictionary<object, string>();
                    // No special values, or no metadata, gives an empty map, so every lookup
                    // misses and values are only scaled.
                    if (metaSpecial == null || metaSpecial.Count == 0)
                    {
                        return result;
                    }

                    #region "読取値型"
                    if (metaData == null)
                    {
                        return result;
                    }
                    if (metaSpecial == null || metaSpecial.Count == 0)
                    {
                        return result;
                    }
                    // Floating-type maps are built too, but ReadDouble's own floating branches
                    // look up the string-keyed map instead.
                    if (metaData._ValueType == "DOUBLE")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            double dVal;
                            if (Double.TryParse(element, NumberStyles.Float, CultureInfo.InvariantCulture, out dVal))
                            {
                                result[dVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "FLOAT")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            float fVal;
                            if (Single.TryParse(element, NumberStyles.Float, CultureInfo.InvariantCulture, out fVal))
                            {
                                result[fVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "SHORT")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            short hVal;
                            // Integer keys are parsed with NumberStyles.Integer, so a key written
                            // with a decimal point or exponent is skipped for integer channels.
                            if (Int16.TryParse(element, NumberStyles.Integer, CultureInfo.InvariantCulture, out hVal))
                            {
                                result[hVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "USHORT")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            ushort hVal;
                            if (UInt16.TryParse(element, NumberStyles.Integer, CultureInfo.InvariantCulture, out hVal))
                            {
                                result[hVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "INT")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            int hVal;
                            if (Int32.TryParse(element, NumberStyles.Integer, CultureInfo.InvariantCulture, out hVal))
                            {
                                result[hVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "UINT")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            uint hVal;
                            if (UInt32.TryParse(element, NumberStyles.Integer, CultureInfo.InvariantCulture, out hVal))
                            {
                                result[hVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "LONG")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            long hVal;
                            if (Int64.TryParse(element, NumberStyles.Integer, CultureInfo.InvariantCulture, out hVal))
                            {
                                result[hVal] = metaSpecial[element];
                            }
                        }
                    }
                    else if (metaData._ValueType == "ULONG")
                    {
                        foreach (var element in metaSpecial.Keys.ToList())
                        {
                            ulong hVal;
                            if (UInt64.TryParse(element, NumberStyles.Integer, CultureInfo.InvariantCulture, out hVal))
                            {
                                result[hVal] = metaSpecial[element];
                            }
                        }
                    }
                    #endregion

                    // Duplicate parsed keys keep the label of the last key processed, since the
                    // indexer overwrites.
                    return result;
                }
                catch (Exception)
                {
                    // Any failure during conversion gives an empty map, so construction of the
                    // reader still succeeds.
                    return new Dictionary<object, string>();
                }
            }

        }
        #endregion
    }
}
