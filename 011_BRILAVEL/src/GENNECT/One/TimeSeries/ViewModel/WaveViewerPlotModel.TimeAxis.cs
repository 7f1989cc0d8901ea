/*
 * Drives the horizontal axis of one wave plot during logging and viewing. While live updating is
 * on, LoggingUpdateAxisX pins the right edge to the first channel's latest recorded X, caps the
 * visible width at 600 sample intervals and moves the trace cursor there. A user zoom or pan
 * caught by Axis_AxisChangedX, or SetAutoSpan finding 600 or more points, turns live updating off
 * and raises LOGGING_SWITCH_VIEW_MODE. The userZoom flag is lowered around programmatic zooms so
 * the change handler does not count them as user actions. Each accepted axis change redraws series
 * over the new range, raises UpdateAxisX and saves the range in the layout; the file also builds
 * the five cursor lines and formats axis labels as time, seconds or sample numbers.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using OxyPlot;
using OxyPlot.Axes;
using OxyPlot.Annotations;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using System.Runtime.CompilerServices;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Utility;
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    public partial class WaveViewerPlotModel
    {

        /// <summary>
        /// True only when the recorded axis change type is Reset while live updating is on;
        /// Axis_AxisChangedX records only non-Reset user changes and turns live updating off when
        /// it does.
        /// </summary>
        public bool IsZoomReset()
        {
            return axisChangeTypes == AxisChangeTypes.Reset && loggingNowUpdate == true;
        }

        /// <summary>
        /// Reports whether the axis still follows new data; Axis_AxisChangedX and SetAutoSpan
        /// switch this off.
        /// </summary>
        public bool IsAutoNewValue()
        {
            return loggingNowUpdate == true;
        }

        /// <summary>
        /// Sets the flag GetResetAxisY returns; RequestStopResetAxisY clears it.
        /// </summary>
        public void RequestResetAxisY()
        {
            loggingNeedResetAxisY = true;
        }

        public void RequestStopResetAxisY()
        {
            loggingNeedResetAxisY = false;
        }

        public bool GetResetAxisY()
        {
            return loggingNeedResetAxisY;
        }

        /// <summary>
        /// Counts how many samples the visible X range covers and leaves live updating when the
        /// window is too wide to follow.
        /// </summary>
        public void SetAutoSpan()
        {
            Axis axisX = PlotModel.Axes.Single(x => x.IsHorizontal());
            if (axisX != null)
            {
                WaveViewerModel model = WaveViewerModel.GetInstance();
                LayoutMeta.WaveObject layout = model.LayoutMeta.Wave[this.waveNo];
                // The sample interval comes from the first channel, so the point count uses
                // channel 0's rate.
                ChannelTimeSeriesExperiment cfg_channel = model.ChannelRepositorys.Channels[0];



                long points;
                if(model.GetAbsoluteX(this.waveNo) == Constant.AxisMode.Time)
                {
                    // In time mode axis values are OLE Automation dates, so the width is taken as
                    // DateTime ticks and divided by the interval in ticks (10,000,000 per second);
                    // a 10 s window at 0.01 s gives 1000 points.
                    points = (long)((DateTime.FromOADate(axisX.ActualMaximum) - DateTime.FromOADate(axisX.ActualMinimum)).Ticks / (cfg_channel.Meta._Time._Interval._Interval * 10000000));
                }
                else
                {
                    // In other modes axis units match the interval, so width divided by interval
                    // is the point count.
                    points = (long)((axisX.ActualMaximum - axisX.ActualMinimum) / cfg_channel.Meta._Time._Interval._Interval);
                }

                // At 600 or more points live following stops and the view-mode switch is announced
                // with Tag false; LoggingUpdateAxisX caps the window only above 600.
                if (points >= 600L)
                {
                    this.loggingNowUpdate = false;

                    OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE, Tag = this.loggingNowUpdate });
                }
            }
        }

        /// <summary>
        /// Keeps the X axis on the newest data while logging. With live updating and maxZoom, a
        /// window of at most 600 points is only redrawn in place; otherwise the axis is zoomed to
        /// end at the first channel's last recorded X.
        /// </summary>
        public void LoggingUpdateAxisX(bool maxZoom = false)
        {
            Axis axisX = PlotModel.Axes.Single(x => x.IsHorizontal());
            if ( axisX != null)
            {
                WaveViewerModel model = WaveViewerModel.GetInstance();
                LayoutMeta.WaveObject layout = model.LayoutMeta.Wave[this.waveNo];


                Constant.AxisMode axisMode = model.GetAbsoluteX(this.waveNo);
                bool isTimeMode = axisMode == Constant.AxisMode.Time;
                bool isRelative = model.GetTimeRelativeZeroPos(this.waveNo) == Constant.TimeRelativeZeroPos.Start;


                // Invalid OLE dates in time mode collapse the axis to a tiny range at zero and
                // skip the update, since DateTime.FromOADate below rejects such values.
                if (isTimeMode && !PlotUtility.IsOADateMaxMinValid(axisX.ActualMinimum, axisX.ActualMaximum))
                {
                    axisX.AbsoluteMinimum = 0;
                    axisX.AbsoluteMaximum = 1E-8;
                    axisX.Minimum = 0;
                    axisX.Maximum = 1E-8;

                    return;
                }


                // Current visible width, kept unless live updating caps it.
                double span = axisX.ActualMaximum - axisX.ActualMinimum;

                ChannelTimeSeriesExperiment cfg_channel = model.ChannelRepositorys.Channels[0];
                // カレントの収集時間軸を基準に、時間V or ポイントで動作する

                // 記録時間 ( 開始・終了 )
                double channel_start = cfg_channel.GetDoubleStartX(isTimeMode, isRelative);
                // Latest recorded X, taken in the same time or point mode and zero position as the
                // axis.
                double channel_stop = cfg_channel.GetDoubleStopX(isTimeMode, isRelative);

                if (this.loggingNowUpdate)
                {
                    // While live, the trace cursor follows the newest sample.
                    LoginngUpdateTraceCursor(channel_stop);

                    // パフォーマンスの関係上、600点以上を継続的に指定する場合は、無条件で、過去600点分に設定する
                    long points;
                    if (axisMode == Constant.AxisMode.Time)
                    {
                        points = (long)((DateTime.FromOADate(axisX.ActualMaximum) - DateTime.FromOADate(axisX.ActualMinimum)).Ticks / (cfg_channel.Meta._Time._Interval._Interval * 10000000));
                    }
                    else
                    {
                        points = (long)(span / cfg_channel.Meta._Time._Interval._Interval);
                    }
                    // Above 600 points the width becomes exactly 600 intervals ending at stop;
                    // with interval 0.001 s and a 2 s window (2000 points) the span becomes 0.6,
                    // giving [11.4, 12.0] when stop is 12.0.
                    if (points > 600L)
                    {
                        if (axisMode == Constant.AxisMode.Time)
                        {
                            // Time mode subtracts 600 intervals in ticks from the stop time and
                            // converts back, so the span is in OLE date days like the axis.
                            long s = DateTime.FromOADate(channel_stop).Ticks - ((long)(cfg_channel.Meta._Time._Interval._Interval * 10000000) * 600L);
                            span = channel_stop - DateTime.FromBinary(s).ToOADate();

                        }
                        else
                        {
                            span = 600d * cfg_channel.Meta._Time._Interval._Interval;
                        }
                    }
                    else if (maxZoom == true)
                    {
                        UpdatePlotSeries(axisX.ActualMinimum, axisX.ActualMaximum);
                        ChannnelBold();

                        this.PlotModel.InvalidatePlot(false);

                        return;
                    }
                }

                // userZoom is lowered so the AxisChanged event raised by Zoom is not taken as a
                // user action, which would switch live updating off; it is raised again
                // afterwards.
                userZoom = false;

                // Setting AbsoluteMaximum to stop keeps panning from going past the newest data.
                axisX.AbsoluteMaximum = channel_stop;
                axisX.Zoom(channel_stop - span, channel_stop);

                userZoom = true;
            }
        }

        /// <summary>
        /// Redraws series over the given range; unlike UpdatePlotX it does not call ChannnelBold or
        /// raise UpdateAxisX.
        /// </summary>
        public void UpdatePlotDataSeries(double min_x, double max_x)
        {
            UpdatePlotSeries(min_x, max_x);
        }

        /// <summary>
        /// Raises UpdateAxisX; nothing happens when no handler is attached.
        /// </summary>
        protected virtual void OnUpdateAxisX(EventArgs e)
        {
            UpdateAxisX?.Invoke(this, e);
        }

        /// <summary>
        /// Raises WaveEvent; nothing happens when no handler is attached.
        /// </summary>
        protected virtual void OnWaveEvent(WaveEventArgs args)
        {
            WaveEvent?.Invoke(this, args);
        }


        /// <summary>
        /// Moves the trace cursor line and stores the same X in the model for the focus channel.
        /// axisCursor is indexed by the CursorMode value, so that index must match where
        /// SetTraceCursorArray puts the trace line (added first).
        /// </summary>
        private void LoginngUpdateTraceCursor(double traceAxis)
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();

            LayoutMeta.WaveObject layout = model.LayoutMeta.Wave[this.waveNo];

            Constant.AxisMode axisMode = model.GetAbsoluteX(this.waveNo);

            // X
            this.axisCursor[(int)Constant.CursorMode.Trace].X = traceAxis;
            model.SetCursorValue(this.waveNo, Constant.CursorMode.Trace, axisMode, layout.ChannelData.FocusChannel, traceAxis);
        }

        /// <summary>
        /// Formats a value through the model's time formatter for this wave, with the last flag
        /// false.
        /// </summary>
        private string GetCurrentValueString(double value, double interval)
        {
            return WaveViewerViewModel.GetInstance().Model.GetTimeValue(this.waveNo,  value, interval, false);

        }

        /// <summary>
        /// Maps a screen X to an axis value; when the focus channel is found the model adjusts the
        /// value for that channel, otherwise the raw axis value is returned.
        /// </summary>
        private double GetXAxisPos(ScreenPoint point)
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
           
            Axis axisX = this.PlotModel.Axes.Single(x => x.IsHorizontal());
            double axis_pos = axisX.InverseTransform(point.X);

            // フォーカスチャンネルを延長戦の計算に仕様
            string focus_id = model.LayoutMeta.Wave[waveNo].ChannelData.FocusChannel;

            ChannelTimeSeriesExperiment channel = model.ChannelRepositorys.Channels.FirstOrDefault(x => x.Meta._Id == focus_id);
            if(channel != null)
            {
                axis_pos = model.GetAdjustAxis(model.GetAbsoluteX(waveNo), channel, axis_pos, model.GetTimeRelativeZeroPos(waveNo));

            }

            return axis_pos;
        }

        /// <summary>
        /// Axis label for time display. In ViewerOnly mode a custom format puts days, hours and
        /// minutes on one line and seconds on the next, so 90061 s gives 1d1h1m then 1s; non-whole
        /// values use the .fff variant, truncated to milliseconds.
        /// </summary>
        private string LinearAxisTimeAuto(double seconds)
        {
            if (CommandArg.GetInstance().CommandMode == CommandMode.ViewerOnly)
            {
                StringBuilder sb = new StringBuilder();
                // Backslashes escape the literal letters and the CR/LF pair inside the TimeSpan
                // custom format.
                sb.Append("d\\dh\\hm\\m");
                sb.Append("\\\r\\\n");
                sb.Append("s\\s");

                StringBuilder sb2 = new StringBuilder();
                sb2.Append("d\\dh\\hm\\m");
                sb2.Append("\\\r\\\n");
                sb2.Append("s\\.fff\\s");

                string str_tmp_s = sb.ToString();
                string str_tmp_f = sb2.ToString();

                // TimeSpan custom formats print no sign, so the minus is added by hand.
                string minus_v = seconds < 0 ? "-" : string.Empty;

                if(seconds - Math.Floor(seconds) == 0)
                {
                    return minus_v + TimeSpan.FromSeconds(seconds).ToString(str_tmp_s, CultureInfo.InvariantCulture);
                }
                else
                {
                    return minus_v + TimeSpan.FromSeconds(seconds).ToString(str_tmp_f, CultureInfo.InvariantCulture);
                }
            }

            // With a minimum interval under 1 ms, the model's sub-millisecond formatter replaces
            // the TimeSpan format.
            if (WaveViewerModel.GetInstance().MinInterval < 1 * 1.0E-3)
            {
                return WaveViewerModel.GetInstance().GetTimeValue_Relative_Auto_100ps_999999900ps(seconds, true);
            }

            string minus = string.Empty;
            if (seconds < 0)
            {
                minus = "-";
            }
            return minus + TimeSpan.FromSeconds(seconds).ToString(WaveViewerModel.GetInstance().TimeIncFormatMultiLineForDisplay, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Label in seconds: whole values print as integers (5.0 gives 5s), sub-millisecond
        /// intervals use the model's formatter, and anything else gets three decimals (1.23456
        /// gives 1.235s).
        /// </summary>
        private string LinearAxisTimeSecond(double seconds)
        {
            if (seconds - Math.Floor(seconds) == 0)
            {
                return string.Format("{0}s", (long)seconds);
            }

            if (WaveViewerModel.GetInstance().MinInterval < 1*1.0E-3)
            {
                return WaveViewerModel.GetInstance().GetTimeValue_Relative_Sec_100ps_999999900ps(seconds, false) + "s";
            }

            return string.Format("{0:F3}s", seconds);
        }

        /// <summary>
        /// Label as a sample number: the value divided by the model's minimum interval, truncated.
        /// </summary>
        private string LinearAxisTimePoint(double seconds)
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            // The 5e-11 nudge away from zero protects the truncation from floating error: 0.3 /
            // 0.1 evaluates just under 3, while (0.3 + 5e-11) / 0.1 truncates to 3. Negatives move
            // down because the long cast truncates toward zero.
            if (seconds >= 0)
            {
                seconds += 5.0E-11;
            }
            else
            {
                seconds -= 5.0E-11;
            }
            double interval = model.MinInterval;
            double point = (double)(seconds / interval);
            return string.Format("{0}", (long)point);

        }


        /// <summary>
        /// Rebuilds axisCursor as five lines in a fixed order: vertical trace, A and B, then
        /// horizontal A and B. Each Tag dictionary carries the line's CursorMode, and each position
        /// comes from the model for the focus channel.
        /// </summary>
        private void SetTraceCursorArray()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            LayoutMeta.WaveObject layout = model.LayoutMeta.Wave[this.waveNo];

            axisCursor.Clear();

            {
                // カーソルTraceのセットアップ
                LineAnnotation lineTrace = new LineAnnotation()
                {
                    Tag = new Dictionary<string, object>
                    {
                        { "CursorMode", Constant.CursorMode.Trace }
                    },
                    Type = LineAnnotationType.Vertical,
                    Color = PlotConverts.GetColor(layout.DisplaySet.Cursor.TraceCursor.LineColor),
                    StrokeThickness = layout.DisplaySet.Cursor.TraceCursor.LineWidth,
                    LineStyle = (LineStyle)(layout.DisplaySet.Cursor.TraceCursor.LineStyle),
                    X = model.GetCursorValue(this.waveNo, Constant.CursorMode.Trace, model.GetAbsoluteX(this.waveNo), layout.ChannelData.FocusChannel)


                };
                this.axisCursor.Add(lineTrace);
            }
            {
                //カーソルA
                LineAnnotation lineA = new LineAnnotation()
                {
                    Tag = new Dictionary<string, object>
                    {
                        { "CursorMode", Constant.CursorMode.A }
                    },
                    Type = LineAnnotationType.Vertical,
                    Color = PlotConverts.GetColor(layout.DisplaySet.Cursor.ABCursor.LineColor),
                    StrokeThickness = layout.DisplaySet.Cursor.ABCursor.LineWidth,
                    LineStyle = (LineStyle)(layout.DisplaySet.Cursor.ABCursor.LineStyle),
                    X = model.GetCursorValue(this.waveNo, Constant.CursorMode.A, model.GetAbsoluteX(this.waveNo), layout.ChannelData.FocusChannel)

                };
                this.axisCursor.Add(lineA);
            }
            {
                //カーソルB
                LineAnnotation lineB = new LineAnnotation()
                {

                    Tag = new Dictionary<string, object>
                    {
                        { "CursorMode", Constant.CursorMode.B }
                    },
                    Type = LineAnnotationType.Vertical,
                    Color = PlotConverts.GetColor(layout.DisplaySet.Cursor.ABCursor.LineColor),
                    StrokeThickness = layout.DisplaySet.Cursor.ABCursor.LineWidth,
                    LineStyle = (LineStyle)(layout.DisplaySet.Cursor.ABCursor.LineStyle),
                    X = model.GetCursorValue(this.waveNo, Constant.CursorMode.B, model.GetAbsoluteX(this.waveNo), layout.ChannelData.FocusChannel)

                };
                this.axisCursor.Add(lineB);
            }
            {
                // Horizontal cursors are bound through YAxisKey to the focus channel's Y axis, so
                // their Y is in that channel's units.
                LineAnnotation hlineA = new LineAnnotation()
                {
                    Tag = new Dictionary<string, object>
                    {
                        { "CursorMode", Constant.CursorMode.HorizontalA }
                    },
                    Type = LineAnnotationType.Horizontal,
                    Color = PlotConverts.GetColor(layout.DisplaySet.Cursor.HorizontalABCursor.LineColor),
                    StrokeThickness = layout.DisplaySet.Cursor.HorizontalABCursor.LineWidth,
                    LineStyle = (LineStyle)(layout.DisplaySet.Cursor.HorizontalABCursor.LineStyle),
                    Y = model.GetCursorValue(this.waveNo, Constant.CursorMode.HorizontalA, model.GetAbsoluteX(this.waveNo), layout.ChannelData.FocusChannel),
                    YAxisKey = AxisDataManagerY.GetAxisKeyByChannelId(layout.ChannelData.FocusChannel)
                };

                this.axisCursor.Add(hlineA);
            }
            {
                LineAnnotation hlineB = new LineAnnotation()
                {
                    Tag = new Dictionary<string, object>
                    {
                        { "CursorMode", Constant.CursorMode.HorizontalB }
                    },
                    Type = LineAnnotationType.Horizontal,
                    Color = PlotConverts.GetColor(layout.DisplaySet.Cursor.HorizontalABCursor.LineColor),
                    StrokeThickness = layout.DisplaySet.Cursor.HorizontalABCursor.LineWidth,
                    LineStyle = (LineStyle)(layout.DisplaySet.Cursor.HorizontalABCursor.LineStyle),
                    Y = model.GetCursorValue(this.waveNo, Constant.CursorMode.HorizontalB, model.GetAbsoluteX(this.waveNo), layout.ChannelData.FocusChannel),
                    YAxisKey = AxisDataManagerY.GetAxisKeyByChannelId(layout.ChannelData.FocusChannel)
                };
                this.axisCursor.Add(hlineB);
            }

        }

        /// <summary>
        /// Handles each X axis change. Changes made while userZoom is set, which excludes the
        /// programmatic zoom in LoggingUpdateAxisX, stop live updating.
        /// </summary>
        private void Axis_AxisChangedX(object sender, AxisChangedEventArgs e)
        {
            LayoutMeta.WaveObject layout = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            Axis axisX = sender as Axis;

            if(this.userZoom && e.ChangeType != AxisChangeTypes.Reset)
            {
                this.axisChangeTypes = e.ChangeType;

                if (loggingNowUpdate == true)
                {
                    this.loggingNowUpdate = false;

                    OnWaveEvent(new WaveEventArgs() { Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE, Tag = this.loggingNowUpdate });
                }
            }

            // NaN limits, or a span too small for IsPermitZoomingX, put the axis back without
            // raising another change event and skip the redraw.
            if(double.IsNaN(axisX.ActualMinimum) || double.IsNaN(axisX.ActualMaximum) )
            {
                axisX.ResetWithoutNotification();
                return;
            }

            double actualSpan = axisX.ActualMaximum - axisX.ActualMinimum;
            double currentSpan = axisX.Maximum - axisX.Minimum;

            if(! IsPermitZoomingX(actualSpan))
            {
                axisX.ResetWithoutNotification();
                return;
            }


            // Whichever branch runs, the visible range is copied into Minimum and Maximum so the
            // axis keeps it as its set range.
            if (CommonUtility.IsEquals(actualSpan, currentSpan, 1.0E-14) == true)
            {
                axisX.Maximum = axisX.ActualMaximum;
                axisX.Minimum = axisX.ActualMinimum;

            }
            else if (actualSpan - currentSpan > 0)
            { // 拡大

                axisX.Maximum = axisX.ActualMaximum;
                axisX.Minimum = axisX.ActualMinimum;

            }
            else
            {
                axisX.Maximum = axisX.ActualMaximum;
                axisX.Minimum = axisX.ActualMinimum;
            }


            // Series are redrawn for the accepted range, then the range is saved to the layout as
            // AxisX[0] for the minimum and AxisX[1] for the maximum.
            UpdatePlotX(axisX.Minimum, axisX.Maximum);

            // アクチュアの値をストア
            layout.DisplayArea.AxisX[0] = axisX.Minimum;
            layout.DisplayArea.AxisX[1] = axisX.Maximum;
        }

        /// <summary>
        /// Smallest allowed visible width. In time mode a span below 1e-9 or below MinInterval ×
        /// 1e-6 is rejected, so MinInterval 0.01 gives a limit of 1e-8; in other modes the limit is
        /// a tenth of MinInterval, 0.001 for 0.01.
        /// </summary>
        private bool IsPermitZoomingX(double span)
        {
            if( WaveViewerModel.GetInstance().GetAbsoluteX(WaveNo) == Constant.AxisMode.Time)
            {
                if (span < 1.0E-9)
                    return false;

                if (span < WaveViewerModel.GetInstance().MinInterval * 1.0E-6)
                {
                    return false;
                }
                return true;
            }
            else
            {
                if (span < WaveViewerModel.GetInstance().MinInterval * 0.1)
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Redraw after an accepted axis change: series first, then channel styling, then the
        /// UpdateAxisX event.
        /// </summary>
        private void UpdatePlotX(double min_x, double max_x)
        {

            UpdatePlotSeries(min_x, max_x);

            ChannnelBold();
            OnUpdateAxisX(new EventArgs());
        }
    }
}
