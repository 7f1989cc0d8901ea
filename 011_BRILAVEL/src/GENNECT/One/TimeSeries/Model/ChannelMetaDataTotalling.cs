/*
 * Computes statistics for one channel over an index range: average, peak-to-peak, minimum and
 * maximum with the index of each, on and off time and on and off counts against a threshold,
 * standard deviation, sum, absolute area and signed integral. CalcInit binds the channel and
 * resets every accumulator. SetStartEnd orders and clamps the range. Calculation walks the samples
 * once, or twice when a standard deviation is requested, and the GetCalc methods read the results.
 * Channels with plot type LINE_AREA, STEP_AREA_LOG or STEP_AREA_ANA are read as envelopes, with a
 * min and a max per index, and only average, peak-to-peak and min/max are measured from them. A
 * getter returns the value parsed from "9.9996E+99", or -1 for counts, when nothing was
 * accumulated.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// All results live in the fields below, and Calculation adds to them without clearing. A
    /// second Calculation call mixes its samples into the first call's totals unless CalcInit runs
    /// in between.
    /// </summary>
    public class ChannelMetaDataTotalling
    {
        /// <summary>
        /// Set only by CalcInit. Every other method dereferences it, so CalcInit must run first.
        /// </summary>
        private ChannelMetaData MetaData;
        /// <summary>
        /// Minimum run length, in samples, that the on/off methods use when calcNoizeFilter is
        /// true. When filtering is off they use 0 in its place.
        /// </summary>
        private int noizeFiletrCount;
        /// <summary>
        /// Level that splits samples into on and off. A value greater than or equal to it is on, so
        /// a value exactly at the threshold counts as on.
        /// </summary>
        private double calcThreshold;
        private bool calcNoizeFilter;
        /// <summary>
        /// Range bounds stored by SetStartEnd. The on/off methods compare sample indexes against
        /// them, so they must match the start and end passed to Calculation.
        /// </summary>
        private long calcStartIndex;
        private long calcEndIndex;
        private double calcAverageValue;
        private long calcAverageCnt;
        private double calcAverageEnvelopeValue;
        private long calcAverageEnvelopeCnt;
        /// <summary>
        /// Start at double.MaxValue and double.MinValue, so the first valid sample replaces both.
        /// </summary>
        private double calcPeakPeakMin;
        private double calcPeakPeakMax;
        private long calcPeakPeakCnt;
        private double calcPeakPeakEnvelopeMin;
        private double calcPeakPeakEnvelopeMax;
        private long calcPeakPeakEnvelopeCnt;
        /// <summary>
        /// Slot 0 holds the extreme value and slot 1 holds the sample index where it first
        /// occurred, stored as a double. CalcInit sets the index slot to -1.
        /// </summary>
        private double[] calcMinMaxMin = new double[] { 0, 0 };
        private double[] calcMinMaxMax = new double[] { 0, 0 };
        private long calcMinMaxCnt;
        private double[] calcMinMaxEnvelopeMin = new double[] { 0, 0 };
        private double[] calcMinMaxEnvelopeMax = new double[] { 0, 0 };
        private long calcMinMaxEnvelopeCnt;
        /// <summary>
        /// Previous sample value that CalcOnOffTimeB compares against to spot a change of state.
        /// </summary>
        private double calcOnOffTime_bef;
        /// <summary>
        /// Length of the current run of same-state samples. A transition resets it to 1.
        /// </summary>
        private long calcOnOffTime_same_len;
        /// <summary>
        /// On and off time measured in samples. GetCalcOnOffTime multiplies them by the channel
        /// interval.
        /// </summary>
        private double calcOnOffTimeOnTime;
        private double calcOnOffTimeOffTime;
        /// <summary>
        /// Counts the samples seen by CalcOnOffTimeA, which stops being called after the first
        /// transition. It is the basis of the Cnt-1 totals and of the empty check.
        /// </summary>
        private long calcOnOffTimeCnt;
        /// <summary>
        /// Last confirmed level for counting: 1 is on, 0 is off and -1 is not yet confirmed.
        /// CalcOnOffCountB counts a transition only when a filtered run reaches the opposite of
        /// this level.
        /// </summary>
        private long calcOnOffCountOnOff_bef_cont_lv;
        private double calcOnOffCountOnOff_bef;
        private long calcOnOffCountOnOff_same_len;
        /// <summary>
        /// Counts calls to CalcOnOffCountA. GetCalcOnOffCount treats zero as no data.
        /// </summary>
        private long calcOnOffCountOnOffCount;
        private long calcOnOffCountOnCount;
        private long calcOnOffCountOffCount;
        private double calcStandardDeviationValue;
        /// <summary>
        /// Mean recomputed in the second pass from the first pass's sum and count. Dev is the
        /// running sum of squared deviations from that mean.
        /// </summary>
        private double calcStandardDeviationAve;
        private double calcStandardDeviationDev;
        private long calcStandardDeviationCnt;
        private double calcSumValue;
        private long calcSumCnt;
        private double calcAreaValue;
        private long calcAreaCnt;
        private double calcIntegralValue;
        private long calcIntegralCnt;

        /// <summary>
        /// Must run before any other member, because it binds the channel that every other method
        /// reads. It resets the range and all accumulators, so it also starts a new, independent
        /// calculation.
        /// </summary>
        public void CalcInit(ChannelMetaData meta,
                             double threshold,
                             bool noizeFilter
                            )
        {
            this.MetaData = meta;
            // Read once here. Changing the channel's filter setting later has no effect until
            // CalcInit runs again.
            this.noizeFiletrCount = this.MetaData.GetNoizeFiletrCount();
            this.calcThreshold = threshold;
            this.calcNoizeFilter = noizeFilter;
            this.calcStartIndex = 0;
            this.calcEndIndex = 0;
            this.calcAverageValue = 0;
            this.calcAverageCnt = 0;
            this.calcAverageEnvelopeValue = 0;
            this.calcAverageEnvelopeCnt = 0;
            this.calcPeakPeakMin = double.MaxValue;
            this.calcPeakPeakMax = double.MinValue;
            this.calcPeakPeakCnt = 0;
            this.calcPeakPeakEnvelopeMin = double.MaxValue;
            this.calcPeakPeakEnvelopeMax = double.MinValue;
            this.calcPeakPeakEnvelopeCnt = 0;
            // The index slots start at -1. They keep that value only while the matching count is
            // 0, and the getters then report calcStartIndex instead.
            this.calcMinMaxMin[0] = double.MaxValue;
            this.calcMinMaxMin[1] = -1;
            this.calcMinMaxMax[0] = double.MinValue;
            this.calcMinMaxMax[1] = -1;
            this.calcMinMaxCnt = 0;
            this.calcMinMaxEnvelopeMin[0] = double.MaxValue;
            this.calcMinMaxEnvelopeMin[1] = -1;
            this.calcMinMaxEnvelopeMax[0] = double.MinValue;
            this.calcMinMaxEnvelopeMax[1] = -1;
            this.calcMinMaxEnvelopeCnt = 0;
            this.calcOnOffTime_bef = 0;
            this.calcOnOffTime_same_len = 0;
            this.calcOnOffTimeOnTime = 0;
            this.calcOnOffTimeOffTime = 0;
            this.calcOnOffTimeCnt = 0;
            this.calcOnOffCountOnOff_bef_cont_lv = 0;
            this.calcOnOffCountOnOff_bef = 0;
            this.calcOnOffCountOnOff_same_len = 0;
            this.calcOnOffCountOnOffCount = 0;
            this.calcOnOffCountOnCount = 0;
            this.calcOnOffCountOffCount = 0;
            this.calcStandardDeviationValue = 0;
            this.calcStandardDeviationAve = 0;
            this.calcStandardDeviationDev = 0;
            this.calcStandardDeviationCnt = 0;
            this.calcSumValue = 0;
            this.calcSumCnt = 0;
            this.calcAreaValue = 0;
            this.calcAreaCnt = 0;
            this.calcIntegralValue = 0;
            this.calcIntegralCnt = 0;
        }

        /// <summary>
        /// Normalizes the range in place through ref, so the caller gets back the same bounds that
        /// are stored for the on/off methods. Example with a data count of 5: start 10 and end 3
        /// are swapped to 3 and 10, then end is clamped to 4.
        /// </summary>
        public void SetStartEnd(ref long start,
                                ref long end
                               )
        {
            // Swapping first lets callers pass the range in either order.
            if (start > end)
            {
                long temp = start;
                start = end;
                end = temp;
            }

            // Negative starts become 0. A start past the end of the data is not clamped here.
            if (start <= 0)
            {
                start = 0;
            }

            // Clamps end to the last valid index, Count - 1. With an empty series this leaves end
            // at -1.
            if (end >= this.MetaData._Data._Count - 1)
            {
                end = this.MetaData._Data._Count - 1;
            }

            this.calcStartIndex = start;
            this.calcEndIndex = end;
        }

        /// <summary>
        /// Makes one pass over start..end inclusive, feeding each valid sample to the accumulator
        /// for every requested type. It then finalizes on/off time and, only if needed, makes a
        /// second pass for standard deviation. The first pass must finish before the second,
        /// because the deviation pass needs the complete mean.
        /// </summary>
        public void Calculation(long start,
                                long end,
                                List<StatisticalAnalysisType> analysisTypes
                               )
        {
            // Check whether data is enveloped
            bool isEnvelope = false;
            // The same three-string plot-type test is repeated in every accumulator and getter, so
            // all of them must stay in agreement with this one.
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                isEnvelope = true;
            }

            // Check if any standard deviations are needed in StatisticalAnalysis
            bool isCalcStandardDeviation = false;

            // This scan only records whether a standard deviation is wanted. That decides whether
            // the second pass over the data runs at all, and every other case does nothing here.
            foreach (StatisticalAnalysisType analysisType in analysisTypes)
            {
                switch (analysisType)
                {
                    case StatisticalAnalysisType.StandardDeviation:
                        isCalcStandardDeviation = true;
                        break;

                    case StatisticalAnalysisType.AverageValue:
                    case StatisticalAnalysisType.PeakPeakValue:
                    case StatisticalAnalysisType.MaxValue:
                    case StatisticalAnalysisType.MaxTimeValue:
                    case StatisticalAnalysisType.MinValue:
                    case StatisticalAnalysisType.MinTimeValue:
                    case StatisticalAnalysisType.OnTime:
                    case StatisticalAnalysisType.OffTime:
                    case StatisticalAnalysisType.OnCount:
                    case StatisticalAnalysisType.OffCount:
                    case StatisticalAnalysisType.Sum:
                    case StatisticalAnalysisType.AreaValue:
                    case StatisticalAnalysisType.Integral:
                    case StatisticalAnalysisType.MaxCounts:
                    default:
                        break;
                }
            }

            // Reset
            double val_top = 0;
            // The first sample of the range is the reference state for on/off time and counts. It
            // is read without IsValidate, so an invalid first value still serves as the reference
            // level.
            val_top = this.MetaData.GetValue(start);

            double val_min = 0;
            double val_max = 0;
            double val = 0;

            bool isWhileLoopRequired = false;
            bool calcOnOffCountFlag = false;

            // Both bounds are inclusive, so start 0 and end 4 visit 5 indexes.
            for (long index = start; index <= end; index++)
            {
                bool isCalcReqired = false;

                // In envelope mode every index is processed, and the max and min are validated one
                // by one later. val stays 0, but every method that receives it checks the plot
                // type first and ignores it.
                if (isEnvelope)
                {
                    val_max = this.MetaData.GetValue_Envelope_Max(index);
                    val_min = this.MetaData.GetValue_Envelope_Min(index);

                    isCalcReqired = true;
                }
                else
                {
                    // Outside envelope mode, samples rejected by IsValidate are skipped by every
                    // statistic. The run-based on/off logic then treats the samples on either side
                    // of an invalid one as adjacent.
                    val = this.MetaData.GetValue(index);

                    isCalcReqired = this.MetaData.IsValidate(val);
                }

                if (isCalcReqired)
                {
                    // Only the types with a case below do any work. MinValue, MaxTimeValue and
                    // MinTimeValue need MaxValue in the list, OffTime needs OnTime, and OffCount
                    // needs OnCount. A type listed twice runs its accumulator twice per sample,
                    // which leaves averages unchanged but doubles Sum, AreaValue and Integral.
                    foreach (StatisticalAnalysisType analysisType in analysisTypes)
                    {
                        switch (analysisType)
                        {
                            case StatisticalAnalysisType.AverageValue:
                                CalcAverage(val, val_min, val_max);
                                break;

                            case StatisticalAnalysisType.PeakPeakValue:
                                CalcPeakPeak(val, val_min, val_max);
                                break;

                            case StatisticalAnalysisType.MaxValue:
                                // Includes MaxTime and MinTime calculations
                                CalcMinMax(index, val, val_min, val_max);
                                break;

                            // CalcOnOffTimeA runs until it reports the first transition away from
                            // val_top. From then on CalcOnOffTimeB handles the rest of the samples
                            // with the run-length state that A left.
                            case StatisticalAnalysisType.OnTime:
                                // Can be changed from A to B
                                if (!isWhileLoopRequired)
                                {
                                    if (CalcOnOffTimeA(val_top, index, val))
                                    {
                                        isWhileLoopRequired = true;
                                    }
                                }
                                else
                                {
                                    CalcOnOffTimeB(val_top, index, val);
                                }

                                break;

                            // Same handover as on/off time, with its own flag, so counts and times
                            // can switch from A to B at different samples.
                            case StatisticalAnalysisType.OnCount:
                                // Can be changed from A to B
                                if (!calcOnOffCountFlag)
                                {
                                    if (CalcOnOffCountA(val_top, index, val))
                                    {
                                        calcOnOffCountFlag = true;
                                    }
                                }
                                else
                                {
                                    CalcOnOffCountB(val_top, index, val);
                                }

                                break;

                            case StatisticalAnalysisType.StandardDeviation:
                                CalcStandardDeviationA(val);
                                break;

                            case StatisticalAnalysisType.Sum:
                                CalcSum(val);
                                break;

                            case StatisticalAnalysisType.AreaValue:
                                CalcArea(val);
                                break;

                            case StatisticalAnalysisType.Integral:
                                CalcIntegral(val);
                                break;
                        }
                    }
                }
            }

            // Runs when A never reported a transition. In that case the whole range is credited to
            // the reference state. If OnTime was not requested, calcOnOffTimeCnt is 0 and this
            // writes 0.
            if (!isWhileLoopRequired)
            {
                CalcOnOffTimeC(val_top);
            }

            // The second pass needs the sum and count from the first pass, so it cannot be merged
            // into the loop above.
            if (isCalcStandardDeviation)
            {
                for (long index = start; index <= end; index++)
                {
                    // Reads the plain value even in envelope mode. CalcStandardDeviationB returns
                    // at once for envelope plot types, so that value is never used.
                    val = MetaData.GetValue(index);

                    bool isCalcRequired = false;

                    if (isEnvelope)
                    {
                        isCalcRequired = true;
                    }
                    else
                    {
                        // Uses the same IsValidate filter as the first pass, so the deviation
                        // covers exactly the samples that made up the mean.
                        isCalcRequired = this.MetaData.IsValidate(val);
                    }

                    if (isCalcRequired)
                    {
                        foreach (StatisticalAnalysisType analysisType in analysisTypes)
                        {
                            if (analysisType == StatisticalAnalysisType.StandardDeviation)
                            {
                                CalcStandardDeviationB(val);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Envelope channels go to a separate sum and count. That keeps the two modes from mixing
        /// even if the plot type were read differently between calls.
        /// </summary>
        public void CalcAverage(double value,
                                double value_min,
                                double value_max
                               )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcAverage_Envelope_MaxMin(value_min, value_max);

                // Return since calculation has already been completed via envelope method
                return;
            }

            // Example: valid samples 2, 4 and 9 give a sum of 15 and a count of 3, and
            // GetCalcAverage returns 5.
            this.calcAverageValue += value;
            this.calcAverageCnt++;
        }

        // Envelope method
        public void CalcAverage_Envelope_MaxMin(double value_min,
                                                double value_max
                                               )
        {
            // The max and min are each a separate sample. An index with both valid adds two values
            // and two counts: max 5 and min 1 add 6 to the sum and 2 to the count.
            if (this.MetaData.IsValidate(value_max))
            {
                this.calcAverageEnvelopeValue += value_max;
                this.calcAverageEnvelopeCnt++;
            }

            if (MetaData.IsValidate(value_min))
            {
                this.calcAverageEnvelopeValue += value_min;
                this.calcAverageEnvelopeCnt++;
            }
        }

        /// <summary>
        /// Peak-to-peak is max minus min over all valid samples. The count exists only so the
        /// getter can tell an empty range from a flat one.
        /// </summary>
        public void CalcPeakPeak(double value,
                                 double value_min,
                                 double value_max
                                )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcPeakPeak_Envelope_MaxMin(value_min, value_max);

                // Return since calculation has already been completed via envelope method
                return;
            }

            this.calcPeakPeakCnt++;

            if (value < this.calcPeakPeakMin)
            {
                this.calcPeakPeakMin = value;
            }

            if (value > this.calcPeakPeakMax)
            {
                this.calcPeakPeakMax = value;
            }
        }

        // Envelope method
        public void CalcPeakPeak_Envelope_MaxMin(double value_min, // 各サンプリング期間の最小値
                                                 double value_max  // 各サンプリング期間の最大値
                                                )
        {
            // The max and min of each index both take part in the overall extremes. An index adds
            // to the count once for each of its valid values.
            if (this.MetaData.IsValidate(value_max))
            {
                this.calcPeakPeakEnvelopeCnt++;

                if (value_max < this.calcPeakPeakEnvelopeMin)
                {
                    this.calcPeakPeakEnvelopeMin = value_max;
                }
                if (value_max > this.calcPeakPeakEnvelopeMax)
                {
                    this.calcPeakPeakEnvelopeMax = value_max;
                }
            }

            if (this.MetaData.IsValidate(value_min))
            {
                this.calcPeakPeakEnvelopeCnt++;

                if (value_min < this.calcPeakPeakEnvelopeMin)
                {
                    this.calcPeakPeakEnvelopeMin = value_min;
                }
                if (value_min > this.calcPeakPeakEnvelopeMax)
                {
                    this.calcPeakPeakEnvelopeMax = value_min;
                }
            }
        }

        /// <summary>
        /// Despite its name, this tracks both extremes, and the case for MaxValue in Calculation is
        /// the only caller.
        /// </summary>
        public void CalcMinMax(long index,
                               double value,
                               double value_min,
                               double value_max
                              )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcMinMax_Envelope_MaxMin(index, value_min, value_max);

                // Return since calculation has already been completed via envelope method
                return;
            }

            this.calcMinMaxCnt++;

            // The strict comparisons keep the earliest index when a value repeats. For samples 3,
            // 1, 1 the minimum index is the first 1.
            if (value < this.calcMinMaxMin[0])
            {
                this.calcMinMaxMin[0] = value;
                this.calcMinMaxMin[1] = index;
            }

            if (value > this.calcMinMaxMax[0])
            {
                this.calcMinMaxMax[0] = value;
                this.calcMinMaxMax[1] = index;
            }
        }

        // Envelope method
        public void CalcMinMax_Envelope_MaxMin(long index,
                                               double value_min,
                                               double value_max
                                              )
        {
            // The index recorded is the one where the extreme appears in either the max or the
            // min, so one index can hold both the overall minimum and the overall maximum.
            if (this.MetaData.IsValidate(value_max))
            {
                this.calcMinMaxEnvelopeCnt++;

                if (value_max < this.calcMinMaxEnvelopeMin[0])
                {
                    this.calcMinMaxEnvelopeMin[0] = value_max;
                    this.calcMinMaxEnvelopeMin[1] = index;
                }

                if (value_max > this.calcMinMaxEnvelopeMax[0])
                {
                    this.calcMinMaxEnvelopeMax[0] = value_max;
                    this.calcMinMaxEnvelopeMax[1] = index;
                }
            }

            if (this.MetaData.IsValidate(value_min))
            {
                this.calcMinMaxEnvelopeCnt++;

                if (value_min < this.calcMinMaxEnvelopeMin[0])
                {
                    this.calcMinMaxEnvelopeMin[0] = value_min;
                    this.calcMinMaxEnvelopeMin[1] = index;
                }
                if (value_min > this.calcMinMaxEnvelopeMax[0])
                {
                    this.calcMinMaxEnvelopeMax[0] = value_min;
                    this.calcMinMaxEnvelopeMax[1] = index;
                }
            }
        }

        // A is a subset of B
        // Return TRUE when a true state (10- or 01-) occurs
        public bool CalcOnOffTimeA(double value_position_top,
                                   long index,
                                   double value
                                  )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcOnOffTime_Envelope_MaxMin();

                // Return since calculation has already been completed via envelope method
                return true;
            }

            // Counted before the transition test, so the transition sample itself is included.
            // Example: reference off and samples off, off, on give a count of 3 at the transition.
            this.calcOnOffTimeCnt++;

            // Occurs when there is a switch from True to False and from False to True
            if (value_position_top >= this.calcThreshold && value < this.calcThreshold ||
                value_position_top < this.calcThreshold && value >= this.calcThreshold
               )
            {
                // 0 and 1 both mean every sample counts on its own. A larger value requires that
                // many samples in a row.
                int oldVal = this.calcNoizeFilter ? this.noizeFiletrCount : 0;

                // Occurs when data contains only one line e.g. {FALSE}
                if (index >= this.calcEndIndex)
                {
                    // A transition on the last index credits the whole preceding run, count - 1
                    // samples, to the reference state and leaves the transition sample uncounted.
                    // Example: samples on, on, on, off ending at index 3 give an on time of 3.
                    if (value_position_top >= this.calcThreshold)
                    {
                        if (this.calcOnOffTimeCnt == 0)
                        {
                            this.calcOnOffTimeOnTime = 0;
                        }
                        else
                        {
                            this.calcOnOffTimeOnTime = this.calcOnOffTimeCnt - 1;
                        }
                    }
                    else
                    {
                        if (this.calcOnOffTimeCnt == 0)
                        {
                            this.calcOnOffTimeOffTime = 0;
                        }
                        else
                        {
                            this.calcOnOffTimeOffTime = this.calcOnOffTimeCnt - 1;
                        }
                    }
                }
                else
                {
                    // Number of indexes from the range start up to, but not including, the
                    // transition, including any invalid ones. Example: start 10 and a transition
                    // at 14 give 4.
                    long on_off_time_add = index - this.calcStartIndex;

                    // A leading run shorter than the filter length is dropped rather than credited
                    // to either state.
                    if (on_off_time_add >= oldVal)
                    {
                        if (value_position_top >= this.calcThreshold)
                        {
                            this.calcOnOffTimeOnTime += on_off_time_add;
                        }
                        else
                        {
                            this.calcOnOffTimeOffTime += on_off_time_add;
                        }

                        on_off_time_add = 0;
                    }

                    // B compares each later sample with this value to detect changes, so it must
                    // hold the transition sample.
                    this.calcOnOffTime_bef = value;

                    // With no effective filter, the transition sample counts at once toward its
                    // new state. Example with threshold 0.5: samples 0, 0, 1 from index 0 give an
                    // off time of 2 and an on time of 1. With a larger filter, B counts only from
                    // the Nth sample of a run, so this sample is never counted.
                    if (oldVal <= 1)
                    {
                        if (this.calcOnOffTime_bef >= this.calcThreshold)
                        {
                            this.calcOnOffTimeOnTime += 1;
                        }
                        else
                        {
                            this.calcOnOffTimeOffTime += 1;
                        }
                    }

                    // The transition sample is the first of the new run, which B extends one
                    // sample at a time.
                    this.calcOnOffTime_same_len = 1;
                }

                // Returning true makes Calculation call CalcOnOffTimeB for every later sample.
                return true;
            }
            //データが複数行ある  {TRUE?FALSE#FALSE#FALSE。。。。}
            else
            {
                // With no transition by the second-to-last or last index, the reference state
                // receives count - 1 samples for now. CalcOnOffTimeC writes the same kind of value
                // from the final count after the loop.
                if (index >= this.calcEndIndex - 1)
                {
                    if (value_position_top >= this.calcThreshold)
                    {
                        if (this.calcOnOffTimeCnt == 0)
                        {
                            this.calcOnOffTimeOnTime = 0;
                        }
                        else
                        {
                            this.calcOnOffTimeOnTime = this.calcOnOffTimeCnt - 1;
                        }
                    }
                    else
                    {
                        if (this.calcOnOffTimeCnt == 0)
                        {
                            this.calcOnOffTimeOffTime = 0;
                        }
                        else
                        {
                            this.calcOnOffTimeOffTime = this.calcOnOffTimeCnt - 1;
                        }
                    }
                }

                return false;
            }
        }

        /// <summary>
        /// Handles every sample after the first transition. Each sample is added to the state it
        /// belongs to once its run has lasted long enough to pass the noise filter.
        /// </summary>
        public void CalcOnOffTimeB(double value_position_top,
                                   long index,
                                   double value
                                  )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return;
            }

            // This is the same filter length as in A, so both halves judge runs by the same rule.
            int newVal = this.calcNoizeFilter ? this.noizeFiletrCount : 0;
            // Only indexes before calcEndIndex are processed, so the last sample of the range adds
            // no time and does not update the previous value.
            if (index <= this.calcEndIndex - 1)
            {
                if (this.calcOnOffTime_bef >= this.calcThreshold)
                {
                    if (value >= this.calcThreshold)
                    {
                        // An on run counts from its Nth sample onward. Example with filter 3:
                        // after a switch to on, the 2nd on sample does not count and the 3rd and
                        // later do. Runs shorter than 3 contribute nothing.
                        if (++this.calcOnOffTime_same_len >= newVal)
                        {
                            this.calcOnOffTimeOnTime++;
                        }
                    }
                    else
                    {
                        // A switch to off counts at once only when no real filter applies. Either
                        // way the new off run starts at length 1.
                        if (newVal <= 1)
                        {
                            this.calcOnOffTimeOffTime++;
                        }

                        this.calcOnOffTime_same_len = 1;
                    }
                }
                else
                {
                    // A switch to on follows the same rule as a switch to off: it counts
                    // immediately only with a filter length of 0 or 1.
                    if (value >= this.calcThreshold)
                    {
                        if (newVal <= 1)
                        {
                            this.calcOnOffTimeOnTime++;
                        }

                        this.calcOnOffTime_same_len = 1;
                    }
                    else
                    {
                        // This extends an off run. Both comparisons test the same incremented
                        // length, so an off sample counts once its run reaches the filter length,
                        // just as on samples do.
                        long on_off_time_add = ++this.calcOnOffTime_same_len;

                        if (on_off_time_add >= newVal)
                        {
                            if (this.calcOnOffTime_same_len >= newVal)
                            {
                                this.calcOnOffTimeOffTime++;
                            }
                        }
                    }
                }

                // Recorded only for processed indexes, because the guard above skips the last one.
                this.calcOnOffTime_bef = value;
            }
        }

        // Used when A() never detected a state change
        public void CalcOnOffTimeC(double value_position_top)
        {
            // With no transition found, every sample seen by A belongs to the reference state.
            // Count - 1 is credited to that state: 5 valid samples all on give an on time of 4.
            if (value_position_top >= this.calcThreshold)
            {
                if (this.calcOnOffTimeCnt == 0)
                {
                    this.calcOnOffTimeOnTime = 0;
                }
                else
                {
                    this.calcOnOffTimeOnTime = this.calcOnOffTimeCnt - 1;
                }
            }
            else
            {
                if (this.calcOnOffTimeCnt == 0)
                {
                    this.calcOnOffTimeOffTime = 0;
                }
                else
                {
                    this.calcOnOffTimeOffTime = this.calcOnOffTimeCnt - 1;
                }
            }
        }

        // Envelope method
        public void CalcOnOffTime_Envelope_MaxMin()
        {
            //do nothing
        }

        // A is a subset of B
        // Return TRUE when a true state (10- or 01-) occurs
        public bool CalcOnOffCountA(double value_position_top,
                                    long index,
                                    double value
                                   )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcOnOffCount_Envelope_MaxMin();

                // Return since calculation has already been completed via envelope method
                return true;
            }

            // Example with filter 3: a transition only becomes a counted on or off once the new
            // run has lasted 3 samples. That confirmation happens in CalcOnOffCountB.
            int oldVal = this.calcNoizeFilter ? this.noizeFiletrCount : 0;

            // Counted on every call. Because A stops being called after the first transition, a
            // nonzero value only means A ran at least once.
            this.calcOnOffCountOnOffCount++;

            // Occurs when there is a switch from True to False and from False to True
            if (value_position_top >= this.calcThreshold && value < this.calcThreshold ||
                value_position_top < this.calcThreshold && value >= this.calcThreshold
               )
            {
                // Occurs when data contains only one line e.g. {FALSE}
                if (index >= this.calcEndIndex)
                {
                    this.calcOnOffCountOnCount = 0;
                    this.calcOnOffCountOffCount = 0;
                }
                else
                {
                    // The run before the first transition must reach the filter length to count as
                    // a confirmed level. Otherwise no level is confirmed yet.
                    if ((index - this.calcStartIndex) >= oldVal)
                    {
                        // The reference state was on, so this is a switch to off. Without a real
                        // filter it is counted now and off becomes the confirmed level. With a
                        // filter, on stays confirmed until B sees the off run reach the filter
                        // length and counts it then.
                        if (value_position_top >= this.calcThreshold)
                        {
                            if (oldVal <= 1)
                            {
                                this.calcOnOffCountOffCount++;
                                this.calcOnOffCountOnOff_bef_cont_lv = 0;
                            }
                            else
                            {
                                this.calcOnOffCountOnOff_bef_cont_lv = 1;
                            }
                        }
                        else
                        {
                            if (oldVal <= 1)
                            {
                                this.calcOnOffCountOnCount++;
                                this.calcOnOffCountOnOff_bef_cont_lv = 1;
                            }
                            else
                            {
                                this.calcOnOffCountOnOff_bef_cont_lv = 0;
                            }
                        }
                    }
                    else
                    {
                        // No confirmed level yet, so B does not count the next filtered run it
                        // confirms; it only records that run's level.
                        this.calcOnOffCountOnOff_bef_cont_lv = -1;
                    }

                    this.calcOnOffCountOnOff_bef = value;
                    // The transition sample starts the run that B extends.
                    this.calcOnOffCountOnOff_same_len = 1;

                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Continues counting after the first transition. Without a filter every change of state
        /// counts. With a filter, a change counts only when the new run reaches exactly N samples
        /// and the confirmed level was the opposite state.
        /// </summary>
        public void CalcOnOffCountB(double value_position_top,
                                    long index,
                                    double value
                                   )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return;
            }

            // The last index of the range is never examined, so a change on the final sample adds
            // no count.
            if (index <= this.calcEndIndex - 1)
            {
                int olVal = this.calcNoizeFilter ? this.noizeFiletrCount : 0;

                if (this.calcOnOffCountOnOff_bef >= this.calcThreshold)
                {
                    if (value >= this.calcThreshold)
                    {
                        // With N of 0 or 1, the length is at least 2 here and never equals N. In
                        // that mode on counts come only from the transition branch below.
                        if (++this.calcOnOffCountOnOff_same_len >= olVal)
                        {
                            // Counting at exactly N counts each run at most once. Example with N 3
                            // and a confirmed level of 0: on, on, on gives one on count at the 3rd
                            // sample, while on, on, off gives none.
                            if (this.calcOnOffCountOnOff_same_len == olVal)
                            {
                                if (this.calcOnOffCountOnOff_bef_cont_lv == 0)
                                {
                                    this.calcOnOffCountOnCount++;
                                }
                            }

                            this.calcOnOffCountOnOff_bef_cont_lv = 1;
                        }
                    }
                    else
                    {
                        // Without a filter a switch to off is counted at once. A level of -1
                        // becomes 0, so B has a confirmed level from here on.
                        if (olVal <= 1)
                        {
                            this.calcOnOffCountOffCount++;
                            if (this.calcOnOffCountOnOff_bef_cont_lv == -1)
                            {
                                this.calcOnOffCountOnOff_bef_cont_lv = 0;
                            }
                        }
                        this.calcOnOffCountOnOff_same_len = 1;
                    }
                }
                else
                {
                    // This is the same immediate count in the off-to-on direction, and it confirms
                    // on when no level was set.
                    if (value >= this.calcThreshold)
                    {
                        if (olVal <= 1)
                        {
                            this.calcOnOffCountOnCount++;
                            if (this.calcOnOffCountOnOff_bef_cont_lv == -1)
                            {
                                this.calcOnOffCountOnOff_bef_cont_lv = 1;
                            }
                        }

                        this.calcOnOffCountOnOff_same_len = 1;
                    }
                    else
                    {
                        // The off-run counterpart of the on case above: an off count is added only
                        // when the run reaches exactly N and on was the confirmed level. After
                        // that, off becomes the confirmed level.
                        long on_off_count_same_len = ++this.calcOnOffCountOnOff_same_len;

                        if (on_off_count_same_len >= olVal)
                        {
                            if (this.calcOnOffCountOnOff_same_len == olVal)
                            {
                                if (this.calcOnOffCountOnOff_bef_cont_lv == 1)
                                {
                                    this.calcOnOffCountOffCount++;
                                }

                                this.calcOnOffCountOnOff_bef_cont_lv = 0;
                            }
                        }
                    }
                }

                // Only processed indexes update the previous value, because the last one is
                // skipped.
                this.calcOnOffCountOnOff_bef = value;
            }
        }

        // Envelope method
        public void CalcOnOffCount_Envelope_MaxMin()
        {
            // Envelope channels report -1 for both counts, and only when OnCount was requested.
            // Otherwise both stay at the 0 set by CalcInit.
            this.calcOnOffCountOnCount = -1;
            this.calcOnOffCountOffCount = -1;
        }

        /// <summary>
        /// First pass of the standard deviation: collects the sum and count that
        /// CalcStandardDeviationB turns into the mean.
        /// </summary>
        public void CalcStandardDeviationA(double value)
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcStandardDeviation_Envelope_MaxMin();

                // Return since calculation has already been completed via envelope method
                return;
            }

            this.calcStandardDeviationValue += value;
            this.calcStandardDeviationCnt++;
        }

        /// <summary>
        /// Second pass: adds each sample's squared distance from the mean computed in the first
        /// pass.
        /// </summary>
        public void CalcStandardDeviationB(double value)
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return;
            }

            // Recomputed on every call but unchanged between calls, since the first-pass totals
            // are fixed by now. If the count is 0, the mean stays 0.
            if (this.calcStandardDeviationCnt != 0)
            {
                this.calcStandardDeviationAve = this.calcStandardDeviationValue / this.calcStandardDeviationCnt;
            }
            // Example: values 2 and 4 give a mean of 3 and add 1 + 1 = 2 here.
            this.calcStandardDeviationDev += Math.Pow(value - this.calcStandardDeviationAve, 2);
        }

        // Envelope method
        public void CalcStandardDeviation_Envelope_MaxMin()
        {
            //do nothing
        }

        /// <summary>
        /// Plain running total of valid samples. The count is kept only so the getter can tell an
        /// empty range from a total of zero.
        /// </summary>
        public void CalcSum(double value)
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcSum_Envelope_MaxMin();

                // Return since calculation has already been completed via envelope method
                return;
            }

            this.calcSumValue += value;
            this.calcSumCnt++;
        }

        // Envelope method
        public void CalcSum_Envelope_MaxMin()
        {
            //do nothing
        }

        /// <summary>
        /// Each valid sample adds its magnitude times the channel interval, so negative values
        /// increase the area too.
        /// </summary>
        public void CalcArea(double value)
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcArea_Envelope_MaxMin();

                // Return since calculation has already been completed via envelope method
                return;
            }

            // Example: a value of -2 with an interval of 0.5 adds 1.0.
            this.calcAreaValue += Math.Abs(value) * this.MetaData._Time._Interval._Interval;
            this.calcAreaCnt++;
        }

        // Envelope method
        public void CalcArea_Envelope_MaxMin()
        {
            //do nothing
        }

        /// <summary>
        /// Like CalcArea but keeps the sign, so positive and negative samples cancel out.
        /// </summary>
        public void CalcIntegral(double value)
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                CalcIntegral_Envelope_MaxMin();

                // Return since calculation has already been completed via envelope method
                return;
            }

            // Example: -2 with an interval of 0.5 adds -1.0, and a following 2 brings the total
            // back to 0.
            this.calcIntegralValue += value * this.MetaData._Time._Interval._Interval;
            this.calcIntegralCnt++;
        }

        // Envelope method
        public void CalcIntegral_Envelope_MaxMin()
        {
            //do nothing
        }

        /**
         * データ取得メソッド
         */
        public double GetCalcAverage()
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return GetCalcAverage_Envelope_MaxMin();
            }

            // Returned instead of dividing by zero when no valid sample was seen.
            if (this.calcAverageCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            return this.calcAverageValue / this.calcAverageCnt;
        }

        /// <summary>
        /// Averages max and min values together. Example: max 5 and min 1 at one index give 3.
        /// </summary>
        public double GetCalcAverage_Envelope_MaxMin()
        {
            if (this.calcAverageEnvelopeCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            return this.calcAverageEnvelopeValue / this.calcAverageEnvelopeCnt;
        }

        public double GetCalcPeakPeak()
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return GetCalcPeakPeak_Envelope_MaxMin();
            }

            if (this.calcPeakPeakCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            // Example: samples ranging from -1 to 4 give 5. A single sample gives 0.
            return this.calcPeakPeakMax - this.calcPeakPeakMin;
        }

        public double GetCalcPeakPeak_Envelope_MaxMin()
        {
            if (this.calcPeakPeakEnvelopeCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            return this.calcPeakPeakEnvelopeMax - this.calcPeakPeakEnvelopeMin;
        }

        /// <summary>
        /// Writes into the caller's arrays, which must hold at least two elements each. Slot 0
        /// receives the value and slot 1 the index as a double.
        /// </summary>
        public void GetCalcMinMax(ref double[] value_min,
                                  ref double[] value_max
                                 )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                GetCalcMinMax_Envelope_MaxMin(ref value_min, ref value_max);

                // Return since calculation has already been completed via envelope method
                return;
            }

            // With no samples both outputs get the sentinel value and calcStartIndex as their
            // index, so slot 1 never carries the initial -1 out of the class.
            if (this.calcMinMaxCnt == 0)
            {
                double val = double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);

                value_min[0] = val;
                value_min[1] = this.calcStartIndex;

                value_max[0] = val;
                value_max[1] = this.calcStartIndex;
            }
            else
            {
                value_min[0] = this.calcMinMaxMin[0];
                value_min[1] = this.calcMinMaxMin[1];

                value_max[0] = this.calcMinMaxMax[0];
                value_max[1] = this.calcMinMaxMax[1];
            }
        }

        /// <summary>
        /// Same layout and empty-range handling as GetCalcMinMax, built from the envelope extremes.
        /// </summary>
        public void GetCalcMinMax_Envelope_MaxMin(ref double[] value_min,
                                                  ref double[] value_max
                                                 )
        {
            if (this.calcMinMaxEnvelopeCnt == 0)
            {
                double val = double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);

                value_min[0] = val;
                value_min[1] = this.calcStartIndex;

                value_max[0] = val;
                value_max[1] = this.calcStartIndex;
            }
            else
            {
                value_min[0] = this.calcMinMaxEnvelopeMin[0];
                value_min[1] = this.calcMinMaxEnvelopeMin[1];

                value_max[0] = this.calcMinMaxEnvelopeMax[0];
                value_max[1] = this.calcMinMaxEnvelopeMax[1];
            }
        }

        /// <summary>
        /// Converts sample counts to time by multiplying by the channel interval.
        /// </summary>
        public void GetCalcOnOffTime(out double onTime,
                                     out double offTime
                                    )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                GetCalcOnOffTime_Envelope_MaxMin(out onTime, out offTime);

                // Return since calculation has already been completed via envelope method
                return;
            }

            // The count is 0 only when A never saw a valid sample, either because OnTime was not
            // requested or because no sample passed IsValidate.
            if (this.calcOnOffTimeCnt == 0)
            {
                double val = double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);

                onTime = val;
                offTime = val;
            }
            else
            {
                // Example: an on time of 3 samples with an interval of 0.01 gives 0.03.
                onTime = this.calcOnOffTimeOnTime * this.MetaData._Time._Interval._Interval;
                offTime = this.calcOnOffTimeOffTime * this.MetaData._Time._Interval._Interval;
            }
        }

        public void GetCalcOnOffTime_Envelope_MaxMin(out double onTime,
                                                     out double offTime
                                                    )
        {
            double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);

            // In envelope mode the on/off-time steps leave both totals at their zero from
            // CalcInit, so both results are 0.
            onTime = this.calcOnOffTimeOnTime * this.MetaData._Time._Interval._Interval;
            offTime = this.calcOnOffTimeOffTime * this.MetaData._Time._Interval._Interval;
        }

        /// <summary>
        /// Counts are returned as they are, with no interval scaling.
        /// </summary>
        public void GetCalcOnOffCount(out long onCount,
                                      out long offCount
                                     )
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                GetCalcOnOffCount_Envelope_MaxMin(out onCount, out offCount);

                // Return since calculation has already been completed via envelope method
                return;
            }

            // -1 for both signals that A never ran. That is distinct from 0, which means the range
            // was processed and no transition was counted.
            if (this.calcOnOffCountOnOffCount == 0)
            {
                onCount = -1;
                offCount = -1;
            }
            else
            {
                onCount = this.calcOnOffCountOnCount;
                offCount = this.calcOnOffCountOffCount;
            }
        }

        /// <summary>
        /// Returns -1 for both when CalcOnOffCount_Envelope_MaxMin ran during Calculation, and 0
        /// otherwise.
        /// </summary>
        public void GetCalcOnOffCount_Envelope_MaxMin(out long onCount,
                                                      out long offCount
                                                     )
        {
            onCount = this.calcOnOffCountOnCount;
            offCount = this.calcOnOffCountOffCount;
        }

        public double GetCalcStandardDeviation()
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return GetCalcStandardDeviation_Envelope_MaxMin();
            }

            if (this.calcStandardDeviationCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            // Population standard deviation, dividing by the sample count. Example: 2 and 4 give
            // sqrt(2 / 2) = 1.
            return Math.Sqrt((double)this.calcStandardDeviationDev / (double)this.calcStandardDeviationCnt);
        }

        /// <summary>
        /// Envelope channels always get the sentinel here, because no deviation is accumulated for
        /// them.
        /// </summary>
        public double GetCalcStandardDeviation_Envelope_MaxMin()
        {
            return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        public double GetCalcSum()
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return GetCalcSum_Envelope_MaxMin();
            }

            if (this.calcSumCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            // Returns the plain total. No interval scaling is applied, unlike area and integral.
            return this.calcSumValue;
        }

        /// <summary>
        /// Like the standard deviation, sum, area and integral are not measured for envelope
        /// channels, so each of them returns the sentinel.
        /// </summary>
        public double GetCalcSum_Envelope_MaxMin()
        {
            return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        public double GetCalcArea()
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return GetCalcArea_Envelope_MaxMin();
            }

            if (this.calcAreaCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            // Already scaled by the interval during accumulation, so the value is returned as it
            // is.
            return this.calcAreaValue;
        }

        public double GetCalcArea_Envelope_MaxMin()
        {
            return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        public double GetCalcIntegral()
        {
            //ビジュアルログの場合包絡線グラフのため、minmaxのどちらかの値を使用する
            if (this.MetaData._PlotType == "LINE_AREA" ||
                this.MetaData._PlotType == "STEP_AREA_LOG" ||
                this.MetaData._PlotType == "STEP_AREA_ANA")
            {
                return GetCalcIntegral_Envelope_MaxMin();
            }

            if (this.calcIntegralCnt == 0)
            {
                return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
            }

            // Signed and already scaled by the interval, so it can be negative or zero even when
            // samples were present.
            return this.calcIntegralValue;
        }

        public double GetCalcIntegral_Envelope_MaxMin()
        {
            return double.Parse("9.9996E+99", NumberStyles.Float, CultureInfo.InvariantCulture);
        }
    }
}
