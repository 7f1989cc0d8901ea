/*
 * Shows one channel's harmonic measurements as a bar graph, with a side panel giving the channel
 * name, the mode and the value under the cursor. UpdateChannel loads the average, maximum or
 * minimum series from the shared PW336XManager harmonics data into the inner BarGraphControl and
 * keeps an unchanged copy in ValuesOrg. It then derives a Y range with GetRange and passes it to
 * SetAxisYRange, which picks a linear, one-sided log or two-sided log axis. UpdateValue writes the
 * ValuesOrg entry at the cursor, scaled by DefaultSubUnit, into the value label. SetBarGraphParam
 * and UpdateParam must supply the parameters the axis code reads before a channel is shown, and
 * events from the inner graph are re-raised with this control as sender once Load has wired them.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using System;
using System.Collections.Generic;
using PW3365 = BRILAVEL.GENNECT.One.TimeSeries.Model.PW336XReader.Unit;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class PW336XBarGraphControl : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Plain channel name, kept apart from lblCH so that ClipboardMode can restore the label
        /// after appending the cursor position.
        /// </summary>
        private string _ChannelName;
        /// <summary>
        /// Backing store for Unit; UpdateValue appends it after a space to the cursor value, and an
        /// empty or null unit adds nothing.
        /// </summary>
        private string _Unit;
        /// <summary>
        /// Font last applied through SetFont, or the control's own font from Load; SetFont compares
        /// against it to skip reapplying an identical font.
        /// </summary>
        private System.Drawing.Font SelectFont;
        
        /// <summary>
        /// Shared with the inner graph by SetBarGraphParam and again in Load; SetAxisYRange and
        /// GetLogRange read AutoCalc and HighValue from it.
        /// </summary>
        public PW336XBarGraphParam BarGraphParam { get; private set; }

        /// <summary>
        /// X位置
        /// </summary>
        public int CursorX
        {
            get
            {
                // Zero-based bar index of the cursor, held by the inner graph rather than copied
                // here.
                return barGraph.CursorX;
            }
            set
            {
                barGraph.CursorX = value;
                // Refreshes the value label right away, so it always matches the bar the cursor
                // now sits on.
                UpdateValue();
            }
        }

        /// <summary>
        /// CH名
        /// </summary>
        public string ChannelName
        {
            set
            {
                this._ChannelName = value;
                // Shown as is; ClipboardMode may later append the one-based cursor position.
                lblCH.Text = value;
            }
        }

        /// <summary>
        /// モード名
        /// </summary>
        public string ChannelMode
        {
            set
            {
                lblMode.Text = value;
            }
        }

        /// <summary>
        /// 単位（Y軸）
        /// </summary>
        public string Unit
        {
            get
            {
                return _Unit;
            }
            set
            {
                _Unit = value;
                // The same string labels the Y axis and is appended to the value label by
                // UpdateValue.
                barGraph.UnitY = value;
            }
        }

        /// <summary>
        /// 指定単位（Y軸）
        /// </summary>
        public float DefaultSubUnit
        {
            // ConvertUnit multiplies raw values by this factor and GetHighValue divides by it;
            // zero means no scaling in either place.
            private get => barGraph.DefaultSubUnit;
            set => barGraph.DefaultSubUnit = value;
        }

        /// <summary>
        /// 小数点以下桁数
        /// </summary>
        public int MeasureDecimals
        {
            get
            {
                // Decimal places used both for the value label format and as the Y-axis DecimalNum
                // in SetAxisYRange.
                return barGraph.MeasureDecimals;
            }
            set
            {
                barGraph.MeasureDecimals = value;
            }
        }

        /// <summary>
        /// カーソル表示状態
        /// </summary>
        public bool VisibleCursorLine
        {
            get
            {
                return barGraph.VisibleCursorLine;
            }
            set
            {
                barGraph.VisibleCursorLine = value;
                // Passing false repaints only the inner graph itself, not its child controls.
                barGraph.Invalidate(false);
            }
        }

        #region Event

        /// <summary>
        /// 表示軸、次数変更イベント
        /// </summary>
        public event EventHandler<BarGraphControl.DegreePosEventArgs> ChangeDegreePosEvent;

        /// <summary>
        /// 拡大縮小イベント
        /// </summary>
        public event EventHandler<BarGraphControl.ZoomControlEventArgs> ZoomControlEvent;

        /// <summary>
        /// カーソル位置変更
        /// </summary>
        public event EventHandler<BarGraphControl.ChangeCursorEventArgs> ChangeCursorEvent;

        #endregion

        /// <summary>
        /// Read only for GraphZeroFix inside SetAxisYRange, so UpdateParam must have set it before
        /// any non-phase axis is computed.
        /// </summary>
        PW336XBarVectListOther BarVectListOther { get; set; }

        public PW336XBarGraphControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// BarGraphParam設定
        /// </summary>
        /// <param name="param"></param>
        public void SetBarGraphParam(PW336XBarGraphParam param)
        {
            BarGraphParam = param;
            // The same instance goes to both this control and the inner graph, so later changes to
            // its fields are seen by both.
            barGraph.BarGraphParam = param;
        }

        /// <summary>
        /// パラメータ更新
        /// </summary>
        public void UpdateParam(PW336XBarVectListOther barVectListOther)
        {
            // Only stores the reference; the axis is not recomputed until the next UpdateChannel
            // or ResetYAxis.
            this.BarVectListOther = barVectListOther;
        }

        /// <summary>
        /// カーソル表示
        /// </summary>
        /// <param name="display">表示状態</param>
        public void SetDisplayCursor(bool display)
        {
            barGraph.DisplayCursorLine = display;
        }

        /// <summary>
        /// クリップボードモード
        /// </summary>
        /// <param name="clipmode">クリップボードモード</param>
        public void ClipboardMode(bool clipmode)
        {
            // The inner graph switches mode first, then the label is adjusted to match.
            barGraph.ClipboardMode(clipmode);
            if (clipmode)
            {
                // CursorX is zero-based, so it is shown one-based: with a cursor at index 4 the
                // label reads the channel name followed by "(5)".
                lblCH.Text = String.Format("{0} ({1})", _ChannelName, CursorX + 1);
            }
            else
            {
                lblCH.Text = _ChannelName;
            }
        }

        /// <summary>
        /// 数値レンジ取得
        /// </summary>
        /// <returns>0:min , 1:max</returns>
        public double[] GetRange()
        {
            // Starts min at the largest double and max at the smallest, so the first accepted
            // value sets both.
            double[] value_range = { double.MaxValue, double.MinValue };

            for (int i = 0; i < barGraph.Values.Count; i++)
            {
                if (!float.IsNaN(barGraph.Values[i]))
                {
                    // Values the manager rejects are overwritten with NaN in the displayed list
                    // itself, so they are skipped here and by later scans such as ResetYAxis;
                    // ValuesOrg keeps the originals.
                    if (!PW336XManager.GetInstance().IsValueValidate(barGraph.Values[i]))
                    {
                        barGraph.Values[i] = float.NaN;
                        continue;
                    }

                    if (barGraph.Values[i] < value_range[0])
                    {
                        value_range[0] = barGraph.Values[i];
                    }
                    if (barGraph.Values[i] > value_range[1])
                    {
                        value_range[1] = barGraph.Values[i];
                    }
                }
            }

            // A single distinct value gives a zero-height span; widening by one, e.g. 5 to {5, 6},
            // keeps the axis drawable.
            if (value_range[0] == value_range[1])
            {
                value_range[1] = value_range[0] + 1.0;
            }
            // Reached only when no usable value was found (empty, all NaN or all rejected); the
            // start values differ, so the check above leaves them as they are.
            if (value_range[0] == double.MaxValue && value_range[1] == double.MinValue)
            {
                value_range[0] = 0;
                value_range[1] = 100;
            }

            return value_range;
        }

        /// <summary>
        /// 軸レンジ設定
        /// </summary>
        /// <param name="unit">Y値の単位</param>
        /// <param name="range">ValueのMax,MinのOldValue</param>
        /// <param name="logmode">Y軸表示：対数表示 or LIN表示</param>
        public void SetAxisYRange(PW3365 unit, double[] range, bool logmode)
        {
            // Writes its chosen bounds back into range, so the caller's array changes. Phase
            // always gets a fixed linear -180 to 180 axis without the zero lock.
            if (unit == PW3365.Phase)
            {
                // FFT位相
                range[0] = -180;
                range[1] = 180;
                barGraph.AxisY.IsLog = 0;
                barGraph.IsLockZero = false;
                barGraph.AxisY.DataMin = (float)range[0];
                barGraph.AxisY.DataMax = (float)range[1];
            }
            else
            {
                barGraph.AxisY.IsLog = 0;
                barGraph.IsLockZero = true;
                // Log and linear scaling below both depend on this decimal count, so it is set
                // before either branch runs.
                barGraph.AxisY.DecimalNum = MeasureDecimals;
                if (logmode)
                {
                    barGraph.IsLockZero = false;
                    // The sign of the first original bar, ValuesOrg[0], picks whether the log
                    // scale grows upward or downward, so ValuesOrg must hold at least one element
                    // here; a value the manager rejects is treated as non-negative.
                    if(BarVectListOther.GraphZeroFix)
                    {
                        if (!PW336XManager.GetInstance().IsValueValidate(barGraph.ValuesOrg[0]) || barGraph.ValuesOrg[0] >= 0)
                        {
                            // With DecimalNum 2 the limit is 10^-2 = 0.01; a scaled maximum at or
                            // below it would print as zero, so a default of Math.Min(1, 2) = 1 is
                            // used instead.
                            if (Math.Abs(ConvertUnit((float)range[1])) <= Math.Pow(10, -barGraph.AxisY.DecimalNum))
                            {
                                // 指定小数点以下桁数で０になる(ダブルスケール等)場合のデフォルトを用意、
                                range[1] = Math.Min(1, barGraph.AxisY.DecimalNum);
                            }

                            barGraph.AxisY.IsLog = (byte)CurveLife.LogType.LOGT_PLUS;       // 片側対数プラス
                            barGraph.AxisY.DataMin = 0;
                            // For example, AutoCalc on, scaled maximum 250 and DecimalNum 2:
                            // GetLogRange gives ceil(log10 250) = 3, so DataMax = 3 + 2 = 5.
                            barGraph.AxisY.DataMax = (int)Math.Round(GetLogRange(range[1])) + barGraph.AxisY.DecimalNum;
                            // Forces a span of at least one step when both ends come out equal.
                            if (barGraph.AxisY.DataMin == barGraph.AxisY.DataMax)
                            {
                                barGraph.AxisY.DataMax++;
                            }
                        }
                        else
                        {
                            if (Math.Abs(ConvertUnit((float)range[0])) <= Math.Pow(10, -barGraph.AxisY.DecimalNum))
                            {
                                // 指定小数点以下桁数で０になる(ダブルスケール等)場合のデフォルトを用意、
                                range[0] = -Math.Min(1, barGraph.AxisY.DecimalNum);
                            }

                            barGraph.AxisY.IsLog = (byte)CurveLife.LogType.LOGT_MINUS;      // 片側対数マイナス
                            barGraph.AxisY.DataMax = 0;
                            // Mirror of the upward case: the scaled magnitude of the minimum sets
                            // a negative DataMin while DataMax stays at zero.
                            barGraph.AxisY.DataMin = (int)-(Math.Round(GetLogRange(range[0])) + barGraph.AxisY.DecimalNum);
                            if (barGraph.AxisY.DataMin == barGraph.AxisY.DataMax)
                            {
                                barGraph.AxisY.DataMin--;
                            }
                        }
                    }
                    else
                    {
                        // Starts as two-sided log; the branches below switch to one-sided when all
                        // data lies on one side of zero.
                        barGraph.AxisY.IsLog = (byte)CurveLife.LogType.LOGT_DIV;      // 両対数
                        if (!PW336XManager.GetInstance().IsValueValidate(barGraph.ValuesOrg[0]) || barGraph.ValuesOrg[0] >= 0)
                        {
                            // With a non-negative first bar and a non-negative minimum, nothing
                            // lies below zero, so the plot starts from zero upward.
                            if (range[0] >= 0)
                            {
                                // range[0]が0以上ならプラスの片対数
                                barGraph.AxisY.IsLog = (byte)CurveLife.LogType.LOGT_PLUS;       // 片側対数プラス
                                barGraph.AxisY.DataMin = 0;
                            }
                            else if (Math.Abs(ConvertUnit((float)range[0])) <= Math.Pow(10, -barGraph.AxisY.DecimalNum))
                            {
                                // 指定小数点以下桁数で０になる(ダブルスケール等)場合のデフォルトを用意、
                                barGraph.AxisY.DataMin = -Math.Min(1, barGraph.AxisY.DecimalNum);
                            }
                            else
                            {
                                //範囲をみる
                                barGraph.AxisY.DataMin = (int)-(Math.Round(GetLogRange(Math.Abs(range[0]), true)) + barGraph.AxisY.DecimalNum);
                            }

                            // The upper end is scaled from the maximum, or from HighValue when
                            // AutoCalc is off, unless it would print as zero.
                            if (Math.Abs(ConvertUnit((float)range[1])) <= Math.Pow(10, -barGraph.AxisY.DecimalNum))
                            {
                                // 指定小数点以下桁数で０になる(ダブルスケール等)場合のデフォルトを用意、
                                barGraph.AxisY.DataMax = Math.Min(1, barGraph.AxisY.DecimalNum);
                            }
                            else
                            {
                                //範囲をみる
                                barGraph.AxisY.DataMax = (int)Math.Round(GetLogRange(range[1])) + barGraph.AxisY.DecimalNum;
                            }
                        }
                        else
                        {
                            // Mirror case for a negative first bar: with a maximum at or below
                            // zero, the plot extends downward from zero only.
                            if (range[1] <= 0)
                            {
                                // range[1]が0以下ならマイナスの片対数
                                barGraph.AxisY.IsLog = (byte)CurveLife.LogType.LOGT_MINUS;      // 片側対数マイナス
                                barGraph.AxisY.DataMax = 0;
                            }
                            else if (Math.Abs(ConvertUnit((float)range[1])) <= Math.Pow(10, -barGraph.AxisY.DecimalNum))
                            {
                                // 指定小数点以下桁数で０になる(ダブルスケール等)場合のデフォルトを用意、
                                barGraph.AxisY.DataMax = Math.Min(1, barGraph.AxisY.DecimalNum);
                            }
                            else
                            {
                                //範囲をみる
                                barGraph.AxisY.DataMax = (int)(Math.Round(GetLogRange(Math.Abs(range[1]), true)) + barGraph.AxisY.DecimalNum);
                            }

                            if (Math.Abs(ConvertUnit((float)range[0])) <= Math.Pow(10, -barGraph.AxisY.DecimalNum))
                            {
                                // 指定小数点以下桁数で０になる(ダブルスケール等)場合のデフォルトを用意、
                                barGraph.AxisY.DataMin = -Math.Min(1, barGraph.AxisY.DecimalNum);
                            }
                            else
                            {
                                //範囲をみる
                                barGraph.AxisY.DataMin = (int)-(Math.Round(GetLogRange(Math.Abs(range[0]))) + barGraph.AxisY.DecimalNum);
                            }
                        }
                    }
                }
                else
                {
                    // Linear axis: range is padded by AutoScaleRange with a small margin before
                    // being snapped to the grid.
                    var type = AutoScaleRange.AutoScaleType.SmallMargin;
                    if (!BarGraphParam.AutoCalc)
                    {
                        if (!PW336XManager.GetInstance().IsValueValidate(barGraph.ValuesOrg[0]) || barGraph.ValuesOrg[0] >= 0)
                        {
                            // With AutoCalc off, the configured high value replaces the data
                            // maximum on the side the first bar points to, turned into raw units
                            // by GetHighValue; a HighValue of 0 gives ±0.001 so the span is never
                            // empty.
                            range[1] = BarGraphParam.HighValue == 0 ? 0.001 : GetHighValue();
                        }
                        else
                        {
                            range[0] = BarGraphParam.HighValue == 0 ? -0.001 : -GetHighValue();
                        }
                    }

                    // Bounds of MinValue and MaxValue are passed, so only the margin step limits
                    // the result.
                    range = AutoScaleRange.CalcAutoScaleRange(type, range, new float[] { float.MinValue, float.MaxValue }, null, 0, 0);

                    if(!PW336XManager.GetInstance().IsValueValidate(barGraph.ValuesOrg[0]) || barGraph.ValuesOrg[0] >= 0)
                    {
                        if (!BarVectListOther.GraphZeroFix)
                        {
                            AxisGridInfo ax = new AxisGridInfo();
                            ax.m_bIsUserRange = true;

                            // Feeds the lower bound back into the grid calculation until
                            // GetGridNumGridVal leaves it unchanged, so the final minimum falls on
                            // a grid line for that upper bound.
                            while (true)
                            {
                                ax.m_GridInfo.fLowerVal = (float)range[0];
                                ax.m_GridInfo.fUpperVal = (float)range[1];
                                ax.GetGridNumGridVal();
                                if (range[0] == ax.m_GridInfo.fLowerVal)
                                {
                                    break;
                                }
                                else
                                {
                                    range[0] = ax.m_GridInfo.fLowerVal;
                                }
                            }

                            // Without the zero fix the axis may start away from zero, so the inner
                            // graph's zero lock is released.
                            barGraph.IsLockZero = false;
                        }
                        else
                        {
                            // With the zero fix, positive data is always plotted from zero.
                            range[0] = 0;
                        }
                    }
                    else
                    {
                        if (!BarVectListOther.GraphZeroFix)
                        {
                            AxisGridInfo ax = new AxisGridInfo();
                            ax.m_bIsUserRange = true;

                            // Same fixed-point loop as above, but the upper bound is settled,
                            // because negative data hangs down from the top of the axis.
                            while (true)
                            {
                                ax.m_GridInfo.fLowerVal = (float)range[0];
                                ax.m_GridInfo.fUpperVal = (float)range[1];
                                ax.GetGridNumGridVal();
                                if (range[1] == ax.m_GridInfo.fUpperVal)
                                {
                                    break;
                                }
                                else
                                {
                                    range[1] = ax.m_GridInfo.fUpperVal;
                                }
                            }

                            barGraph.IsLockZero = false;
                        }
                        else
                        {
                            range[1] = 0;
                        }
                    }

                    barGraph.AxisY.DataMin = (float)range[0];
                    barGraph.AxisY.DataMax = (float)range[1];
                }
            }
            // Applies the new bounds and log type for all three cases.
            barGraph.AxisY.Reset();
        }

        /// <summary>
        /// 表示系列更新(高調波グラフ用)
        /// </summary>
        /// <param name="channel"></param>
        /// <param name="unit"></param>
        /// <param name="mode"></param>
        /// <param name="index"></param>
        /// <param name="logmode"></param>
        public void UpdateChannel(
            PW336XReader.Channel channel, PW336XReader.Unit unit, 
            PW336XReader.DataMode mode, int index, bool logmode)
        {
            // The manager is a shared singleton, so this reads whatever harmonics data it
            // currently holds.
            PW336XManager.PW336XHarmonics harmon = PW336XManager.GetInstance().HarmonicsData;

            try
            {
                if (mode == PW336XReader.DataMode.DATA_MODE_AVE)
                {
                    barGraph.Values = harmon.GetAverageValues(channel, unit, index);
                }
                else if (mode == PW336XReader.DataMode.DATA_MODE_MAX)
                {
                    barGraph.Values = harmon.GetMaxValues(channel, unit, index);
                }
                else
                {
                    // Any mode other than average or maximum falls through to the minimum series.
                    barGraph.Values = harmon.GetMinValues(channel, unit, index);
                }

                // Copies the list before GetRange can overwrite rejected entries in Values with
                // NaN, so the cursor label and the sign tests still see the originals.
                barGraph.ValuesOrg = new List<float>(barGraph.Values);
                // Resizes the graph to the series length, replacing the count of 40 set in the
                // designer.
                barGraph.CountBar = barGraph.Values.Count;
                double[] range = this.GetRange();
                SetAxisYRange(unit, range, logmode);

                // Only after the axis is set does the label pick up the new value under the
                // cursor.
                UpdateValue();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Y軸レンジ更新
        /// </summary>
        /// <param name="unit"></param>
        public void ResetYAxis(PW336XReader.Unit unit, bool logmode)
        {
            // Same min/max scan as GetRange, but without the manager's validity check and without
            // changing Values.
            double[] range = { double.MaxValue, double.MinValue };
            for (int i = 0; i < barGraph.Values.Count; i++)
            {
                if (!float.IsNaN(barGraph.Values[i]))
                {
                    if (barGraph.Values[i] < range[0])
                    {
                        range[0] = barGraph.Values[i];
                    }
                    if (barGraph.Values[i] > range[1])
                    {
                        range[1] = barGraph.Values[i];
                    }
                }
            }

            if (range[0] == range[1])
            {
                range[1] = range[0] + 1.0;
            }
            if (range[0] == double.MaxValue && range[1] == double.MinValue)
            {
                range[0] = 0;
                range[1] = 100;
            }

            SetAxisYRange(unit, range, logmode);
        }

        /// <summary>
        /// 再描画
        /// </summary>
        public void ResetPlot(bool allReset = true)
        {
            if (allReset)
            {
                // A full reset goes through the inner graph's ResetPlot; otherwise only a repaint
                // that includes child controls is requested.
                barGraph.ResetPlot();
            }
            else
            {
                barGraph.Invalidate(true);
            }
        }

        /// <summary>
        /// フォント設定
        /// </summary>
        /// <param name="font"></param>
        public void SetFont(System.Drawing.Font font, bool check = true)
        {
            if(check)
            {
                // With check on, a font equal to the last one applied is ignored, which avoids
                // relaying out the panel and graph.
                if (SelectFont.Equals(font))
                {
                    return;
                }
            }

            SelectFont = font;
            panel1.Font = font;
            // The check flag is passed on so the inner graph can apply the same rule.
            barGraph.SetFont(font, check);
        }

        /// <summary>
        /// 拡大縮小処理
        /// </summary>
        /// <param name="zoomControlEventArgs"></param>
        public void ZoomProc(BarGraphControl.ZoomControlEventArgs zoomControlEventArgs)
        {
            barGraph.ZoomProc(zoomControlEventArgs);
        }

        /// <summary>
        /// 対数表示時の値取得
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private double GetLogRange(double value, bool calc_only = false)
        {
            // Returns a power of ten for the axis. With AutoCalc off and calc_only false it
            // follows the configured HighValue: 0 gives 2, 500 gives log10 500 ≈ 2.7, which
            // callers round to 3.
            if (!BarGraphParam.AutoCalc && !calc_only)
            {
                if (BarGraphParam.HighValue == 0)
                {
                    return 2;
                }
                else
                {
                    return Math.Log10(BarGraphParam.HighValue);
                }
            }
            else
            {
                // Works on the scaled magnitude, so the sign of value does not matter.
                double log_value = Math.Log10(Math.Abs(ConvertUnit((float)value)));
                double pre_log_value = log_value;
                log_value = Math.Ceiling(log_value);
                // An exact power of ten moves up one step: 100 gives log10 = 2, the ceiling is
                // still 2, so 3 is returned and the largest bar stays below the top of the axis.
                if (pre_log_value == log_value)
                {
                    log_value++;
                }
                return log_value;
            }
        }

        /// <summary>
        /// 指定値取得
        /// </summary>
        /// <returns></returns>
        private double GetHighValue()
        {
            // HighValue is in display units; dividing by DefaultSubUnit turns it back into raw
            // units. For example, 5 with a factor of 1000 gives 0.005.
            double highValue = BarGraphParam.HighValue;
            if (barGraph.DefaultSubUnit != 0)
            {
                highValue /= barGraph.DefaultSubUnit;
            }
            return highValue;
        }

        //-------------------------------------------------------------------------
        #region イベント
        
        /// <summary>
        /// Load
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PW336XBarGraphControl_Load(object sender, System.EventArgs e)
        {
            // Fills Values before anything else so the graph has something to draw before a
            // channel is loaded.
            Init();
            if (this.DesignMode)
            {
                // In the designer no caller supplies parameters, so a default instance is made for
                // the graph to use.
                BarGraphParam = new PW336XBarGraphParam();
            }
            // Gives SetFont something to compare with on its first call.
            SelectFont = this.Font;
            barGraph.BarGraphParam = BarGraphParam;
            // Handlers are attached only here, so events the inner graph raises before Load are
            // not passed on.
            barGraph.ChangeDegreePosEvent += BarGraph_ChangeDegreePosEvent;
            barGraph.ZoomControlEvent += BarGraph_ZoomControlEvent;
            barGraph.ChangeCursorEvent += BarGraph_ChangeCursorEvent;

            // Localized texts replace the fixed designer captions when the control loads.
            label1.Text = Resources.TS_TXT_HARMBAR_MEASVALUE;
            barGraph.UnitX = Resources.TS_TXT_HARMBAR_ORDER;

        }

        /// <summary>
        /// カーソル位置変更時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BarGraph_ChangeCursorEvent(object sender, BarGraphControl.ChangeCursorEventArgs e)
        {
            ChangeCursorEvent?.Invoke(this, e);
        }

        /// <summary>
        /// 表示軸数値変更
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BarGraph_ChangeDegreePosEvent(object sender, BarGraphControl.DegreePosEventArgs e)
        {
            // The label is refreshed before subscribers hear of the change, so they see the
            // current value.
            UpdateValue();
            ChangeDegreePosEvent?.Invoke(this, e);
        }

        /// <summary>
        /// 拡大縮小表示状態変更
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BarGraph_ZoomControlEvent(object sender, BarGraphControl.ZoomControlEventArgs e)
        {
            ZoomControlEvent?.Invoke(this, e);
        }

        #endregion

        //-------------------------------------------------------------------------

        private void Init()
        {
            barGraph.Values = new List<float>();

            // Forty zero bars, matching the CountBar of 40 set in the designer.
            for (int i = 0; i < 40; i++)
            {
                barGraph.Values.Add(0);
            }
        }

        /// <summary>
        /// 値有効チェック
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private bool IsValueValidate(float value)
        {
            // Exact comparison against this one constant; every other float, NaN included, counts
            // as valid.
            if (value == 9.999999e+16f)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// カーソルの値更新
        /// </summary>
        private void UpdateValue()
        {
            // A cursor past the end of the series shows "None" with no unit appended.
            if (CursorX < barGraph.ValuesOrg.Count)
            {
                // For example, MeasureDecimals 2 yields the standard numeric format "N2", with
                // group separators and two decimals.
                string digits = String.Format("N{0}", MeasureDecimals);
                string unit = string.IsNullOrEmpty(Unit) ? String.Empty : " " + Unit;
                if (!IsValueValidate(barGraph.ValuesOrg[CursorX]))
                {
                    lblValue.Text = "None" + unit;
                    return;
                }

                float _value = barGraph.ValuesOrg[CursorX];
                // Negative values are formatted from their magnitude with "-" added in front, so
                // -1.234 with two decimals and unit V shows as "-1.23 V".
                if (_value < 0f)
                {
                    string value = String.Format("{0:" + digits + "}" + unit, ConvertUnit(Math.Abs(_value)));
                    lblValue.Text = "-" + value;
                }
                else
                {
                    lblValue.Text = String.Format("{0:" + digits + "}" + unit, ConvertUnit(_value));
                }
            }
            else
            {
                lblValue.Text = "None";
            }
        }

        /// <summary>
        /// 指定単位変換
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private float ConvertUnit(float value)
        {
            // A factor of zero means no sub-unit is set and the value passes through unchanged.
            if (DefaultSubUnit != 0)
            {
                return value * DefaultSubUnit;
            }
            return value;
        }

        public override void Refresh()
        {
            // Updates the value label before the base class repaints the control and its children.
            UpdateValue();
            base.Refresh();
        }
    }
}
