/*
 * Builds and configures the plot for one wave: it wraps a WavePlotModel, builds its time (X) axis
 * from channel metadata, and hands the value (Y) axes to an AxisDataManagerY bound to the same
 * plot. The constructor wires the plot's mouse, key, update and paint events to this instance's
 * handlers. InitAxis rebuilds X first and then Y. waveNo is the shared key into WaveViewerModel's
 * LayoutMeta.Wave and into its per-wave axis-mode settings. The X axis is a DateTimeAxis in
 * absolute-time mode and a LinearAxis otherwise. Each axis gets label formatters chosen from the
 * layout's display format.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    using global::GENNECTXHelper;
    using BRILAVEL.GENNECT.One.Common.Utilities;
    using BRILAVEL.GENNECT.One.TimeSeries.Common;
    using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
    using BRILAVEL.GENNECT.One.TimeSeries.Model;
    using BRILAVEL.GENNECT.One.TimeSeries.Properties;
    using BRILAVEL.GENNECT.One.TimeSeries.Utility;
    using OxyPlot;
    using OxyPlot.Annotations;
    using OxyPlot.Axes;
    using OxyPlot.Series;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;

    /// <summary>Wave一つぶんのPlotクラス</summary>
    public partial class WaveViewerPlotModel
    {
        /// <summary>イベント検索範囲</summary>
        private const double SEARCH_WIDTH = 2.0;

        /// <summary>ツールチップ表示制御（ms）</summary>
        private const int TOOLTIP_TIME = 5000;

        /// <summary>マーク・カーソルラベルマージン</summary>
        private const int MARK_MARGIN = 4;

        /// <summary>収録中の取得ポイント数</summary>
        private const int LOGGING_POINTS = 600;

        /// <summary>WaveNo</summary>
        private int waveNo = 0;

        /// <summary>選択イベントのColor</summary>
        private OxyColor selectEventColor = OxyColors.Red;

        /// <summary>軸カーソル</summary>
        private List<LineAnnotation> axisCursor = new List<LineAnnotation>();

        /// <summary>トレースカーソル</summary>
        private LineAnnotation traceCursor;

        /// <summary>デフォルトカーソルモード(イベントマークSpan以外)</summary>
        private CursorMode defautCursorMode;

        /// <summary>Move（ｘ）カーソル</summary>
        private LineAnnotation moveCursor;

        /// <summary>Target（ｙ）カーソル</summary>
        private LineAnnotation targetCursor;

        /// <summary>マウスダウン</summary>
        private bool mouseDown = false;

        /// <summary>マウス押下時のY軸カーソル:Move</summary>
        private ScreenPoint oldPos = new ScreenPoint(-1, -1);

        /// <summary>MoveカーソルのEventItem</summary>
        private EventItem moveEventItem;

        /// <summary>TargetカーソルのEventItem</summary>
        private EventItem targetEventItem;

        /// <summary>TrackerHitResult</summary>
        private TrackerHitResult trackerHitResult = new TrackerHitResult();

        /// <summary>選択中のイベント</summary>
        private EventBase selectEvent = null;

        /// <summary>EventItems</summary>
        private EventItems eventItems = new EventItems();

        /// <summary>ToolTip</summary>
        private ToolTip toolTip = new ToolTip();

        /// <summary>CursorItems</summary>
        private CursorItems cursorItems = new CursorItems();

        /// <summary>ToolTipBox</summary>
        private Dictionary<CursorMode, Rectangle> toolTipBox = new Dictionary<CursorMode, Rectangle>();

        /// <summary>TriggerCursorItems</summary>
        private TriggerCursorItems triggerCursorItems = new TriggerCursorItems();

        /// <summary>
        /// AxisChange Type
        /// </summary>
        private AxisChangeTypes axisChangeTypes = AxisChangeTypes.Reset;

        /// <summary>収録中アップデート</summary>
        private bool loggingNowUpdate = true;

        /// <summary>収録中の最初の更新時にResetYAxisする</summary>
        private bool loggingNeedResetAxisY = true;

        /// <summary>
        /// UserActionの取得
        /// </summary>
        private bool userZoom = true;

        /// <summary>マウスダウン時点のスクリーン座標</summary>
        private ScreenPoint mouseDownPos = new ScreenPoint(-1, -1);

        /// <summary>マウスアップ時点のスクリーン座標</summary>
        private ScreenPoint mouseUpPos = new ScreenPoint(-1, -1);

        /// <summary>収録中表示領域</summary>
        private OxyRect loggingNowRect;

        /// <summary>マウスが乗っている端</summary>
        private MouseOnEdgeType mouseOnEdge;

        /// <summary>水平カーソル領域か</summary>
        private bool isHorizontalCursorArea;

        /// <summary>垂直カーソル領域か</summary>
        private bool isVertivalCursorArea;

        /// <summary>Graphクラスの参照</summary>
        public WavePlotModel PlotModel { get; set; }

        /// <summary>Graphクラスの参照</summary>
        public AxisDataManagerY AxisDataManagerY { get; set; }

        /// <summary>軸更新イベント</summary>
        public event EventHandler UpdateAxisX;

        /// <summary>Waveイベント</summary>
        public event WaveEventHandler WaveEvent;

        /// <summary>WaveNo</summary>
        public int WaveNo
        {
            get { return this.waveNo; }
        }

        /// <summary>収録中のアップデート...</summary>
        public bool IsLoggingAutoUpdate
        {
            get { return this.loggingNowUpdate; }
        }

        /// <summary>
        /// 収録中のアップデート設定
        /// </summary>
        /// <param name="autoUpdate">アップデート</param>
        public void SetLoggingAutoUpdate(bool autoUpdate)
        {
            // Outside LOGGING command mode this method does nothing. Inside it, the flag changes
            // only when the requested value differs from the current one, and each real change
            // raises one LOGGING_SWITCH_VIEW_MODE event whose Tag carries the new state; repeating
            // the same value raises no event.
            if (CommandArg.GetInstance().CommandMode == CommandMode.LOGGING)
            {
                if (!this.loggingNowUpdate)
                {
                    if (autoUpdate)
                    {
                        // Turning auto-update back on only notifies listeners; unlike the
                        // switch-off path below, it does not redraw here.
                        this.loggingNowUpdate = true;
                        OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE, Tag = this.loggingNowUpdate });

                    }
                }
                else
                {
                    if (this.loggingNowUpdate && !autoUpdate)
                    {
                        this.loggingNowUpdate = false;
                        OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE, Tag = this.loggingNowUpdate });
                        // OxyPlot's InvalidatePlot(false) repaints without asking the series to
                        // refresh their data, so the frozen view is redrawn as it stands.
                        this.PlotModel.PlotView.InvalidatePlot(false);
                    }
                }
            }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="wave_no">Waveルールナンバー</param>
        public WaveViewerPlotModel(int wave_no)
        {
            this.waveNo = wave_no;
            this.PlotModel = new BRILAVEL.GENNECT.One.TimeSeries.Model.WavePlotModel();
            // witdh auto                                             hight       auto
            this.PlotModel.PlotMargins = new OxyThickness(double.NaN, 24, 20, double.NaN);
            // The handlers are attached once per instance here, so later axis rebuilds do not need
            // to re-wire plot-level events.
            this.PlotModel.MouseDown += new EventHandler<OxyMouseDownEventArgs>(this.PlotModel_MouseDown);
            this.PlotModel.MouseUp += new EventHandler<OxyMouseEventArgs>(this.PlotModel_MouseUp);
            this.PlotModel.KeyDown += new EventHandler<OxyKeyEventArgs>(this.PlotModel_KeyDown);
            this.PlotModel.MouseMove += new EventHandler<OxyMouseEventArgs>(this.PlotModel_MouseMove);
            this.PlotModel.Updated += new EventHandler(this.PlotModel_Updated);
            this.PlotModel.PlotPaintEvent += new WavePlotModel.PlotPaintEventHandler(this.PlotModel_PlotPaintEvent);

            // The Y-axis manager is given this same PlotModel, so it must be created after the
            // plot; replacing PlotModel afterwards would leave the manager working on the old
            // plot.
            this.AxisDataManagerY = new AxisDataManagerY(this.PlotModel);
        }

        /// <summary>
        /// XY軸次の基本情報を初期化する
        /// </summary>
        /// <param name="isUpdateRangeY">Y軸のRangeを更新するか</param>
        public void InitAxis(bool isUpdateRangeY = false)
        {
            // X軸
            InitAxisX();

            // Y軸
            InitAxisY(isUpdateRangeY);
        }

        /// <summary>
        /// X軸
        /// </summary>
        public void InitAxisX()
        {
            // The wave's layout comes from the shared singleton indexed by waveNo, so every
            // setting read below belongs to this wave only.
            WaveViewerModel model = WaveViewerModel.GetInstance();
            LayoutMeta.WaveObject wave = model.LayoutMeta.Wave[this.waveNo];

            // ToArray takes a snapshot so horizontal axes can be removed while looping. After this
            // loop no X axis is left, and the one built below becomes the only one.
            foreach (OxyPlot.Axes.Axis oldAxis in this.PlotModel.Axes.ToArray())
            {
                if (oldAxis.IsHorizontal())
                {
                    this.PlotModel.Axes.Remove(oldAxis);
                }
            }

            // create datetime x axis
            bool isCategory = false;
            // If even one channel uses EXTERNAL interval sampling, the wave is switched to
            // relative time shown in seconds. The setting is written to the model so the
            // GetAbsoluteX call further down sees it.
            foreach (ChannelTimeSeriesExperiment channel in model.ChannelRepositorys.Channels)
            {
                if (channel.Meta._Time._Interval._Category == "EXTERNAL")
                {
                    isCategory = true;
                }
            }

            // 外部サンプリングの場合
            if (isCategory)
            {
                // 相対時間にする
                model.SetAbsoluteX(this.waveNo, AxisMode.Relative);

                // 表示単位を秒にする
                model.SetRelativeX(this.waveNo, AxisRelativeMode.Second);
            }

            // 1ms未満なら強制的に相対時間にする
            double minInterval = double.MaxValue;
            // The smallest interval is taken over all channels, visible or not. Example: intervals
            // 0.0005 and 0.01 give 0.0005, which is below 0.001, so the mode is forced to
            // relative. An interval of exactly 0.001 is not forced, and with no channels the value
            // stays MaxValue and nothing changes.
            foreach (ChannelTimeSeriesExperiment channel in model.ChannelRepositorys.Channels)
            {
                if (channel.Meta._Time._Interval._Interval < minInterval)
                {
                    // 出力間隔の秒
                    minInterval = channel.Meta._Time._Interval._Interval;
                }
            }
            if (minInterval < 0.001)
            {
                model.SetAbsoluteX(this.waveNo, AxisMode.Relative);
            }

            // The mode is read only after the two forcing steps above, so it reflects any switch
            // they made.
            bool isApsolute = (model.GetAbsoluteX(this.waveNo))
                == AxisMode.Timeseries;
            bool isStartPos = (model.GetTimeRelativeZeroPos(this.waveNo))
                == TimeRelativeZeroPos.Start;

            // 画面表示のXの最大値、最小値を調査
            double settingMinInterval = double.MaxValue;
            double minXAxisAll = double.MaxValue;
            double maxXAxisAll = double.MinValue;
            double minXAxisTemp = double.MaxValue;
            double maxVisibleXAxis = double.MinValue;
            // Only visible channels can lower settingMinInterval, but every channel widens the
            // overall start and stop range, which is computed in the absolute or relative form
            // chosen above.
            foreach (ChannelTimeSeriesExperiment channel in model.ChannelRepositorys.Channels)
            {
                if (channel.Visible && channel.Meta._Time._Interval._Interval < settingMinInterval)
                {
                    settingMinInterval = channel.Meta._Time._Interval._Interval;
                }
                minXAxisAll = Math.Min(minXAxisAll, channel.GetDoubleStartX(isApsolute, isStartPos));
                maxXAxisAll = Math.Max(maxXAxisAll, channel.GetDoubleStopX(isApsolute, isStartPos));
            }
            maxVisibleXAxis = Math.Max(maxVisibleXAxis, maxXAxisAll);
            minXAxisTemp = Math.Min(minXAxisTemp, minXAxisAll);
            if (settingMinInterval == double.MaxValue)
            {
                // With no visible channel the interval would still be MaxValue, so it falls back
                // to 0.01.
                settingMinInterval = 0.01;
            }

            // X軸の設定
            OxyPlot.Axes.Axis axis;

            double minXAxis = 0;
            double maxXAxis = 0;
            if (isApsolute)
            {
                // データベースに実際存在する最小・最大時刻を取得する
                long minTimeTick, maxTimeTick, minFTimeTick;
                model.ChannelRepositorys.GetMinMaxDateTimeTick(out minTimeTick, out maxTimeTick, out minFTimeTick);
                minXAxis = OxyPlot.Axes.DateTimeAxis.ToDouble(new DateTime(minTimeTick));
                maxXAxis = OxyPlot.Axes.DateTimeAxis.ToDouble(new DateTime(maxTimeTick));

                DateTimeAxis xAxis = new DateTimeAxis();
                xAxis.IsAxisVisible = wave.DisplaySet.TimeAxis.Display;
                xAxis.TickStyle = this.GetTickStyle(wave.DisplaySet.TimeAxis.ScaleLine.Position);
                xAxis.TicklineColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.ScaleLine.Color);

                xAxis.IntervalType = DateTimeIntervalType.Auto;
                xAxis.IntervalLength = 120;
                xAxis.AxisTitleDistance = (double)wave.DisplaySet.TimeAxis.Margin.AxisLabel;
                xAxis.AxisDistance = (double)wave.DisplaySet.TimeAxis.Margin.ScaleLabel;
                xAxis.Angle = PlotConverts.GetScaleAngle(wave.DisplaySet.TimeAxis.ScaleLabel.Angle);
                xAxis.FontSize = this.GetFontSize(wave.DisplaySet.TimeAxis.ScaleLabel.FontSize);
                xAxis.FontWeight = PlotConverts.GetFontWeight(wave.DisplaySet.TimeAxis.ScaleLabel.FontStyle);

                // A size of 0 hides the tick marks, so the display flags switch ticks off instead
                // of removing the axis.
                xAxis.MajorTickSize = wave.DisplaySet.TimeAxis.ScaleLine.Display ? 5 : 0;
                xAxis.MajorGridlineColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.GridLine.LineColor);
                xAxis.MajorGridlineThickness = (double)wave.DisplaySet.TimeAxis.GridLine.LineWidth;
                // In this branch major gridlines need both the scale line and the grid line
                // enabled, and the stored style number is cast straight to OxyPlot.LineStyle.
                xAxis.MajorGridlineStyle = (wave.DisplaySet.TimeAxis.ScaleLine.Display && wave.DisplaySet.TimeAxis.GridLine.Display) ? (OxyPlot.LineStyle)wave.DisplaySet.TimeAxis.GridLine.LineStyle : OxyPlot.LineStyle.None;
                xAxis.MinorTickSize = wave.DisplaySet.TimeAxis.ScaleLine.AuxiliaryScaleLine ? 5 : 0;
                xAxis.MinorIntervalType = DateTimeIntervalType.Auto;
                xAxis.MinorGridlineColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineColor);
                xAxis.MinorGridlineThickness = (double)wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineWidth;
                xAxis.MinorGridlineStyle = wave.DisplaySet.TimeAxis.AuxiliaryGridLine.Display ? (OxyPlot.LineStyle)wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineStyle : OxyPlot.LineStyle.None;
                xAxis.Position = AxisPosition.Bottom;
                // AbsoluteMinimum and AbsoluteMaximum stop panning and zooming at the data range,
                // and Minimum and Maximum start the view fully zoomed out over that same range.
                xAxis.AbsoluteMinimum = minXAxis;
                xAxis.AbsoluteMaximum = maxXAxis;
                xAxis.Minimum = minXAxis;
                xAxis.Maximum = maxXAxis;
                // An empty title hides it. Otherwise the absolute-time check picks the absolute
                // title, which is always the case in this branch. In relative mode, format 0 gives
                // the relative title and any other format gives the seconds title.
                xAxis.Title = wave.DisplaySet.TimeAxis.Title.Display
                    ? ((model.GetAbsoluteX(this.WaveNo) == AxisMode.Timeseries)
                    ? Resources.TS_TXT_TITLE_TIME_ABS
                    : (wave.DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0)
                        ? Resources.TS_TXT_TITLE_TIME_REL
                        : Resources.TS_TXT_TITLE_TIME_SEC)
                    : string.Empty;
                xAxis.TitleFontSize = this.GetFontSize(wave.DisplaySet.TimeAxis.Title.FontObject.FontSize);
                xAxis.TitleFontWeight = PlotConverts.GetFontWeight(wave.DisplaySet.TimeAxis.Title.FontObject.FontStyle);
                xAxis.TitleColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.Title.FontObject.FontColor);
                // The Tag dictionary marks the axis as X, records its kind and stores the wave
                // number, so the axis can be identified from the Axes collection.
                xAxis.Tag = new Dictionary<string, object> { { "xy", "X" }, { "type", "datetimeAxis" }, { "wave_no", this.waveNo } };

                axis = xAxis;

                // 計測では明示的に更新を止めているのでここは通らない
                if (CommandArg.GetInstance().CommandMode != CommandMode.LOGGING)
                {
                    // The label turns the axis double back into a DateTime and formats it with the
                    // model's multi-line display format under the invariant culture.
                    axis.LabelFormatter = (value) => System.DateTime.FromOADate(value).ToString(WaveViewerModel.GetInstance().TimeAbsFormatMultiLineForDisplay, System.Globalization.CultureInfo.InvariantCulture);
                }
            }
            else
            {
                // In relative mode the range is in seconds, measured from the zero position read
                // above.
                model.ChannelRepositorys.GetMinMaxTimeSec(out minXAxis, out maxXAxis, isStartPos);
                Func<double, string> func = this.LinearAxisTimeSecond;
                // Display format 0 selects the auto formatter, 2 selects the point formatter, and
                // any other value, including 1, falls to the seconds formatter, which is also the
                // initial value.
                if (wave.DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0)
                {
                    func = this.LinearAxisTimeAuto;
                }
                else if (wave.DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 2)
                {
                    func = this.LinearAxisTimePoint;
                }
                else
                {
                    func = this.LinearAxisTimeSecond;
                }

                LinearAxis xAxis = new LinearAxis();
                xAxis.IsAxisVisible = wave.DisplaySet.TimeAxis.Display;
                xAxis.TickStyle = this.GetTickStyle(wave.DisplaySet.TimeAxis.ScaleLine.Position);
                xAxis.TicklineColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.ScaleLine.Color);
                xAxis.IntervalLength = 120;
                xAxis.AxisTitleDistance = (double)wave.DisplaySet.TimeAxis.Margin.AxisLabel;
                xAxis.AxisDistance = (double)wave.DisplaySet.TimeAxis.Margin.ScaleLabel;
                xAxis.Angle = PlotConverts.GetScaleAngle(wave.DisplaySet.TimeAxis.ScaleLabel.Angle);
                xAxis.FontSize = this.GetFontSize(wave.DisplaySet.TimeAxis.ScaleLabel.FontSize);
                xAxis.FontWeight = PlotConverts.GetFontWeight(wave.DisplaySet.TimeAxis.ScaleLabel.FontStyle);

                xAxis.MajorTickSize = wave.DisplaySet.TimeAxis.ScaleLine.Display ? 5 : 0;
                xAxis.MajorGridlineColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.GridLine.LineColor);
                xAxis.MajorGridlineThickness = (double)wave.DisplaySet.TimeAxis.GridLine.LineWidth;
                // Unlike the date-time branch, major gridlines here depend only on
                // GridLine.Display. Minor ticks, however, need both ScaleLine.Display and
                // AuxiliaryScaleLine.
                xAxis.MajorGridlineStyle = wave.DisplaySet.TimeAxis.GridLine.Display ? (OxyPlot.LineStyle)wave.DisplaySet.TimeAxis.GridLine.LineStyle : OxyPlot.LineStyle.None;
                xAxis.MinorTickSize = (wave.DisplaySet.TimeAxis.ScaleLine.Display
                    && wave.DisplaySet.TimeAxis.ScaleLine.AuxiliaryScaleLine) ? 5 : 0;
                xAxis.MinorGridlineColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineColor);
                xAxis.MinorGridlineThickness = (double)wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineWidth;
                xAxis.MinorGridlineStyle = wave.DisplaySet.TimeAxis.AuxiliaryGridLine.Display ? (OxyPlot.LineStyle)wave.DisplaySet.TimeAxis.AuxiliaryGridLine.LineStyle : OxyPlot.LineStyle.None;
                xAxis.Position = AxisPosition.Bottom;
                xAxis.AbsoluteMinimum = minXAxis;
                xAxis.AbsoluteMaximum = maxXAxis;
                xAxis.Minimum = minXAxis;
                xAxis.Maximum = maxXAxis;
                xAxis.Title = wave.DisplaySet.TimeAxis.Title.Display
                    ? ((model.GetAbsoluteX(this.WaveNo) == AxisMode.Timeseries)
                    ? Resources.TS_TXT_TITLE_TIME_ABS
                    : (wave.DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0)
                        ? Resources.TS_TXT_TITLE_TIME_REL : Resources.TS_TXT_TITLE_TIME_SEC)
                    : string.Empty;
                xAxis.TitleFontSize = this.GetFontSize(wave.DisplaySet.TimeAxis.Title.FontObject.FontSize);
                xAxis.TitleFontWeight = PlotConverts.GetFontWeight(wave.DisplaySet.TimeAxis.Title.FontObject.FontStyle);
                xAxis.TitleColor = PlotConverts.GetColor(wave.DisplaySet.TimeAxis.Title.FontObject.FontColor);
                xAxis.LabelFormatter = func;
                // The same Tag keys as the date-time axis are used, with type set to linearAxis.
                xAxis.Tag = new Dictionary<string, object> { { "xy", "X" }, { "type", "linearAxis" }, { "wave_no", this.waveNo } };
                axis = xAxis;
            }

            // Removing before adding keeps exactly one Axis_AxisChangedX subscription on the axis.
            axis.AxisChanged -= new EventHandler<AxisChangedEventArgs>(this.Axis_AxisChangedX);
            axis.AxisChanged += new EventHandler<AxisChangedEventArgs>(this.Axis_AxisChangedX);

            // Inserting at index 0 puts the X axis first in Axes, which is where ResetXAxis's
            // FirstOrDefault search finds it.
            this.PlotModel.Axes.Insert(0, axis);
        }

        /// <summary>
        /// Linear時間表示変更
        /// </summary>
        public void ResetXAxis()
        {
            // Only the first horizontal axis is touched. If there is none the call does nothing,
            // and the axis range is left as it was.
            var xAxis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
            if (xAxis != null)
            {
                LayoutMeta.WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

                // Uses the same format-to-formatter mapping as the relative branch of InitAxisX: 0
                // is auto, 2 is point, and anything else is seconds.
                if (wave.DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 0)
                {
                    xAxis.LabelFormatter = this.LinearAxisTimeAuto;
                }
                else if (wave.DisplaySet.TimeAxis.RelativeTimeDisplayFormat == 2)
                {
                    xAxis.LabelFormatter = this.LinearAxisTimePoint;
                }
                else
                {
                    xAxis.LabelFormatter = this.LinearAxisTimeSecond;
                }
            }
        }

        /// <summary>
        /// Y軸
        /// </summary>
        public void ResetYAxis()
        {
            LayoutMeta.WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            // Each AxisDataY entry is matched to its plot axis by key. Entries without an axis are
            // skipped, and each lambda captures the axd of its own loop pass.
            foreach (AxisDataY axd in this.AxisDataManagerY.AxisDataList)
            {
                OxyPlot.Axes.Axis axis = this.AxisDataManagerY.GetAxisByAxisKey(axd.Key);

                if (axis != null)
                {
                    // DisplayType 0 uses general format with a switch to exponent format; every
                    // other DisplayType always uses exponent format.
                    if (axd.DisplayType == 0)
                    {
                        axis.LabelFormatter = (value) =>
                        {
                            // not unit prefix only.
                            bool upto_e10 = false;
                            double valueAbs = Math.Abs(value);
                            // The switch to exponent format happens only when there is no unit
                            // prefix and the magnitude is at least 1e10; with a unit prefix,
                            // general format is kept at any size.
                            if ((axd.UnitPrefix == string.Empty) && (valueAbs >= 1e10))
                            {
                                upto_e10 = true;
                            }

                            // Switch "General(＃####.#####G10)" or "Exponent(#.#####E+10###)"
                            string format;
                            if (!upto_e10)
                            {
                                // "G"
                                format = "{0:" + string.Format("{0}{1}{2}", "G", axd.Resolution, axd.UnitPrefix) + "}";
                                return string.Format(TimeSeriesFormatter.Default, format, value);
                            }
                            else
                            {
                                // "e"
                                format = "{0:" + string.Format("{0}{1}{2}", "E", axd.DecimalPlaceNumber, axd.UnitPrefix) + "}";
                                return string.Format(TimeSeriesFormatter.Default, format, value);
                            }
                        };
                    }
                    else
                    {
                        axis.LabelFormatter = (value) =>
                        {
                            // Force display With Exponent(#.#####E+10###)"
                            // "e"
                            string format = "{0:" + string.Format("{0}{1}{2}", "E", axd.DecimalPlaceNumber, axd.UnitPrefix) + "}";
                            return string.Format(TimeSeriesFormatter.Default, format, value);
                        };
                    }
                }
            }
        }

        /// <summary>
        /// Y軸の上下限を初期化する
        /// </summary>
        /// <param name="channelId">チャンネルID</param>
        public void InitYAxisLowerUpper(string channelId)
        {
            // Only the first axis entry that contains the channel and has a plot axis is used,
            // because the method returns right after setting it. If no entry matches, no axis
            // changes.
            foreach (AxisDataY axd in this.AxisDataManagerY.AxisDataList)
            {
                if (axd.IsContain(channelId))
                {
                    OxyPlot.Axes.Axis axis = this.AxisDataManagerY.GetAxisByAxisKey(axd.Key);
                    if (axis != null)
                    {
                        double lower = axd.LowerAll;
                        double upper = axd.UpperAll;

                        // When an auto-scaled axis holds more than one channel, the display area
                        // can only widen the stored range, never narrow it. Example: LowerAll 0
                        // and UpperAll 10 with a display area of [-2, 8] give a range of -2 to 10.
                        if (axd.IsAutoScale && axd.Channels.Count > 1)
                        {
                            double[] lowerUpper = this.AxisDataManagerY.GetDisplayArea(axd.Key, channelId);
                            // A null result or one with fewer than two values leaves LowerAll and
                            // UpperAll as they are.
                            if (lowerUpper != null && lowerUpper.Length > 1)
                            {
                                if (lowerUpper[0] < lower)
                                {
                                    lower = lowerUpper[0];
                                }

                                if (lowerUpper[1] > upper)
                                {
                                    upper = lowerUpper[1];
                                }
                            }
                        }

                        axis.Minimum = lower;
                        axis.Maximum = upper;
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Y軸
        /// </summary>
        /// <param name="isUpdateRange">RangeDisplayの更新</param>
        public void InitAxisY(bool isUpdateRange = false)
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            // Init rebuilds the axis data from this wave's layout first. The following steps
            // re-key series and horizontal cursor annotations, subscribe axis events and set label
            // formatters, so they run after it to act on what Init leaves in place.
            this.AxisDataManagerY.Init(model.LayoutMeta.Wave[this.waveNo], isUpdateRange);
            this.UpdateSeriesYAxisKey();
            this.UpdateHorizontalCursorAnnotationYAxisKey();
            this.SubscribeAxisEventY();
            this.ResetYAxis();

            // Channel selection is reapplied last, once the Y axes and their keys are settled.
            this.SelectChannel(false);
        }

        /// <summary>
        /// X軸AxisChangedイベント
        /// </summary>
        public void SubscribeAxisEventX()
        {
            // The null guard lets this run safely before the plot or its axes exist.
            if (this.PlotModel == null || this.PlotModel.Axes == null)
            {
                return;
            }

            foreach (OxyPlot.Axes.Axis axis in this.PlotModel.Axes)
            {
                // Every non-vertical axis gets the X handler. Removing it before adding it keeps
                // repeated calls from stacking duplicate subscriptions.
                if (!axis.IsVertical())
                {
                    axis.AxisChanged -= new EventHandler<AxisChangedEventArgs>(this.Axis_AxisChangedX);
                    axis.AxisChanged += new EventHandler<AxisChangedEventArgs>(this.Axis_AxisChangedX);
                }
            }
        }

        /// <summary>
        /// Y軸AxisChangedイベント
        /// </summary>
        public void SubscribeAxisEventY()
        {
            if (this.PlotModel == null || this.PlotModel.Axes == null)
            {
                return;
            }

            foreach (OxyPlot.Axes.Axis axis in this.PlotModel.Axes)
            {
                // Only vertical axes get the Y handler, with the same remove-then-add step so
                // repeated calls leave one subscription.
                if (axis.IsVertical())
                {
                    axis.AxisChanged -= new EventHandler<AxisChangedEventArgs>(this.Axis_AxisChangedY);
                    axis.AxisChanged += new EventHandler<AxisChangedEventArgs>(this.Axis_AxisChangedY);
                }
            }
        }

        /// <summary>
        /// カーソルの初期作成
        /// </summary>
        public void InitCursor()
        {
            this.SetTraceCursorArray();
        }

        /// <summary>
        /// ユーザーズガイドの初期設定
        /// </summary>
        public void InitUsageGuide()
        {
            LayoutMeta.WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];
            // Background, legend visibility and legend font size are copied straight from the
            // wave's General display settings.
            this.PlotModel.PlotAreaBackground = PlotConverts.GetColor(wave.DisplaySet.General.BackColor);
            this.PlotModel.IsLegendVisible = wave.DisplaySet.General.UsageGuide;
            this.PlotModel.LegendFontSize = wave.DisplaySet.General.UsageGuideFont.FontSize;

            // Area
            if (wave.DisplaySet.General.IndicatedArea == 0)
            {
                this.PlotModel.LegendPlacement = LegendPlacement.Inside;
            }
            else
            {
                this.PlotModel.LegendPlacement = LegendPlacement.Outside;
            }

            this.PlotModel.LegendFontWeight = PlotConverts.GetFontWeight(wave.DisplaySet.General.UsageGuideFont.FontStyle);
        }
    }
}
