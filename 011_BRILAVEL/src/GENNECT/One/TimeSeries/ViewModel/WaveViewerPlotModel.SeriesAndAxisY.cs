/*
 * Rebuilds the OxyPlot series for one wave from each selected channel's prepared data, and handles
 * the Y-axis change and mouse-move events for that wave. UpdatePlotSeries clears the plot's series
 * and adds one series per selected channel. The series type depends on which buckets of the
 * channel's OxyTimeSeries hold items. Axis_AxisChangedY refuses spans that are too small and pins
 * the accepted range into AxisDataManagerY. PlotModel_MouseMove shares the fields mouseOnEdge,
 * mouseDown, traceCursor, moveEventItem, moveCursor and oldPos with the rest of the class, and
 * uses them to drag cursors and events, show tooltips and set the mouse cursor shape.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using OxyPlot;
using OxyPlot.Annotations;
using OxyPlot.Axes;
using OxyPlot.Series;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>
    /// 波形描画用の ViewModel です。
    /// </summary>
    public partial class WaveViewerPlotModel
    {
        /// <summary>
        /// プロットするデータを選択チャンネルに合わせて更新する
        /// </summary>
        /// <param name="min_x">更新するＸ軸描画範囲の開始点</param>
        /// <param name="max_x">更新するＸ軸描画範囲の終了点</param>
        private void UpdatePlotSeries(double min_x, double max_x)
        {
            // The wave-wide settings are read once per call: isAbsoluteX holds whether
            // GetAbsoluteX returns AxisMode.OFF, and isLeftZeroPos holds whether the relative zero
            // position is LEFT.
            var instance = WaveViewerModel.GetInstance();
            var layout = instance.LayoutMeta.Wave[waveNo];
            bool isAbsoluteX = instance.GetAbsoluteX(waveNo) == Constant.AxisMode.OFF;
            bool isLeftZeroPos = instance.GetTimeRelativeZeroPos(waveNo) == Constant.TimeRelativeZeroPos.LEFT;
            // Rounded plot width in pixels, for example 799.6 becomes 800; a width of 0 falls back
            // to the primary screen width so the point budget passed on is never zero.
            int canDrawMax = (int)Math.Round(PlotModel.Width);
            if (0 == canDrawMax)
            {
                canDrawMax = Screen.PrimaryScreen.Bounds.Width;
            }

            // Existing series are cleared first, so every call rebuilds from scratch; channels
            // that are unselected or whose data preparation throws end up with no series at all.
            PlotModel.Series.Clear();
            foreach (var channel in instance.ChannelRepositorys.Channels)
            {
                if (false == layout.ChannelData.ChannelDictionary[channel.Meta._Id].Selected)
                {
                    continue;
                }

                // GetChannelTopMinMax runs before OxyTimeSeries is read; if it throws, the message
                // is traced and only that channel is skipped, so the other channels still get
                // drawn.
                try
                {
                    channel.GetChannelTopMinMax(
                        isAbsoluteX,
                        min_x,
                        max_x,
                        canDrawMax,
                        isLeftZeroPos);
                }
                catch (Exception e)
                {
                    DebugPrint.Trace("UpdatePlotX:error[{0}]", e.Message);
                    continue;
                }

                // Each channel gets exactly one series, chosen in priority order: "box" gives a
                // MinMaxBarSeries, otherwise "area_max"/"area_min" give an AreaSeries, otherwise
                // "step" gives a StairStepSeries, otherwise "top" gives a plain LineSeries.
                LineSeries lineSeries = null;
                MinMaxBarSeries minMaxBarSeries = null;
                AreaSeries areaSeries = null;
                OxyPlot.OxyColor color = PlotConverts.GetColor(layout.ChannelData.ChannelDictionary[channel.Meta._Id].MetaInfo.ChannelColor);
                if (0 != ((List<object>)channel.OxyTimeSeries["box"]).Count)
                {
                    // Every series is bound to the channel's Y axis through its key and carries
                    // the channel as Tag; TrackerFormatString is empty on all of them.
                    MinMaxBarSeries convertedLine = new MinMaxBarSeries
                    {
                        YAxisKey = AxisDataManagerY.GetAxisKeyByChannelId(channel.Meta._Id),
                        Tag = channel,
                        StrokeThickness = 1,
                        TrackerFormatString = string.Empty,
                        FillColor = color,
                        StrokeColor = color,
                        Title = GetTitle(channel.Meta._Id),
                    };
                    minMaxBarSeries = convertedLine;

                    List<DataBox> boxList =
                        channel.OxyTimeSeries["box"].OfType<DataBox>().ToList();
                    for (int i = 0; i < boxList.Count; i++)
                    {
                        DataBox boxData = boxList[i];
                        // Each DataBox becomes a bar from X to X+Width and from Y to Y+Height; for
                        // example X=10, Width=2, Y=-1, Height=3 spans 10..12 horizontally and
                        // -1..2 vertically, with V and Show passed through unchanged.
                        MinMaxBarItem itemData = new MinMaxBarItem(boxData.X, boxData.Y, boxData.X + boxData.Width, boxData.Y + boxData.Height, boxData.V, boxData.Show);
                        minMaxBarSeries.Items.Add(itemData);
                    }

                    this.PlotModel.Series.Add(minMaxBarSeries);
                }
                else if (0 != ((List<object>)channel.OxyTimeSeries["area_max"]).Count
                    || 0 != ((List<object>)channel.OxyTimeSeries["area_min"]).Count)
                {
                    // Entered when either area bucket has points; Points takes the "area_max" data
                    // and Points2 the "area_min" data, and either one may stay empty.
                    var convertedLine = new AreaSeries
                    {
                        YAxisKey = AxisDataManagerY.GetAxisKeyByChannelId(channel.Meta._Id),
                        Tag = channel,
                        TrackerFormatString = string.Empty,
                        LineStyle = LineStyle.Solid,
                        CanTrackerInterpolatePoints = false,
                        Color = color,
                        Title = GetTitle(channel.Meta._Id),
                    };
                    areaSeries = convertedLine;

                    if (0 != ((List<object>)channel.OxyTimeSeries["area_max"]).Count)
                    {
                        areaSeries.Points.AddRange(((List<object>)channel.OxyTimeSeries["area_max"]).OfType<DataPoint>().ToList());
                    }
                    if (0 != ((List<object>)channel.OxyTimeSeries["area_min"]).Count)
                    {
                        areaSeries.Points2.AddRange(((List<object>)channel.OxyTimeSeries["area_min"]).OfType<DataPoint>().ToList());
                    }

                    this.PlotModel.Series.Add(areaSeries);
                }
                else
                {
                    if (0 != ((List<object>)channel.OxyTimeSeries["step"]).Count)
                    {
                        // StairStepSeries derives from LineSeries, so it can be held in lineSeries
                        // and added by the shared Add call below.
                        var convertedLine = new StairStepSeries
                        {
                            YAxisKey = AxisDataManagerY.GetAxisKeyByChannelId(channel.Meta._Id),
                            Tag = channel,
                            TrackerFormatString = string.Empty,
                            LineStyle = LineStyle.Solid,
                            CanTrackerInterpolatePoints = false,
                            Color = color,
                            Title = GetTitle(channel.Meta._Id),
                        };
                        lineSeries = convertedLine;
                        lineSeries.Points.AddRange(((List<object>)channel.OxyTimeSeries["step"]).OfType<DataPoint>().ToList());
                    }
                    else
                    {
                        // Fallback when no box, area or step data exists; it draws whatever "top"
                        // holds, which may be an empty list.
                        var convertedLine = new LineSeries
                        {
                            YAxisKey = AxisDataManagerY.GetAxisKeyByChannelId(channel.Meta._Id),
                            Tag = channel,
                            TrackerFormatString = string.Empty,
                            LineStyle = LineStyle.Solid,
                            CanTrackerInterpolatePoints = false,
                            Color = color,
                            Title = GetTitle(channel.Meta._Id),
                        };
                        lineSeries = convertedLine;
                        lineSeries.Points.AddRange(((List<object>)channel.OxyTimeSeries["top"]).OfType<DataPoint>().ToList());
                    }

                    this.PlotModel.Series.Add(lineSeries);
                }
            }
        }

        /// <summary>
        /// Y 軸に変化があったときの動作を記述します。
        /// </summary>
        /// <param name="sender">extent being changed　（ EventArgs e と同じ意味 ）</param>
        /// <param name="e">EventArgs</param>
        private void Axis_AxisChangedY(object sender, AxisChangedEventArgs e)
        {
            var instance = WaveViewerModel.GetInstance();
            var layout = instance.LayoutMeta.Wave[waveNo];
            if (!(sender is Axis updateAxis))
            {
                return;
            }

            // While a user zoom is active, any change other than Reset clears
            // loggingNeedResetAxisY; a Reset change leaves the flag as it was.
            if (true == this.userZoom &&
                e.ChangeType != AxisChangeTypes.Reset)
            {
                this.loggingNeedResetAxisY = false;
            }

            // validate sequence of data that isn't overlap is displayed.
            double span = Math.Abs(updateAxis.ActualMaximum - updateAxis.ActualMinimum);
            if (!IsPermitZoomingY(span))
            {
                // A span that is too small is undone by resetting the axis without raising another
                // change notification, so this handler does not run again for it.
                updateAxis.ResetWithoutNotification();
                return;
            }

            // update effective area
            updateAxis.Maximum = updateAxis.ActualMaximum;
            // Copying the actual range into Minimum/Maximum pins it, so the axis keeps this range
            // instead of auto-fitting, and the manager then stores it under the axis key.
            updateAxis.Minimum = updateAxis.ActualMinimum;

            this.AxisDataManagerY.SetDisplayArea(updateAxis.Key, updateAxis.Minimum, updateAxis.Maximum);
        }

        /// <summary>
        /// 縮小できるかどうかを返します。
        /// </summary>
        /// <param name="span">縮小するかどうか</param>
        /// <returns>縮小可能はtrue</returns>
        private bool IsPermitZoomingY(double span)
        {
            // Spans below 1e-18 are refused; for example min == max gives a span of 0 and 5e-19 is
            // also refused, while 1e-18 itself is allowed.
            if (span < 1e-18)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// マウスドラッグ等動かすときに行う動作を記述します。
        /// </summary>
        /// <param name="sender">PlotModel</param>
        /// <param name="e">マウス動作の EventArgs</param>
        private void PlotModel_MouseMove(object sender,OxyMouseEventArgs e)
        {

            var instance = WaveViewerModel.GetInstance();
            // Only the wave that is currently active reacts to mouse movement.
            if (instance.CurrentWaveNo != this.waveNo)
            {
                return;
            }

            // The plot is redrawn only when the pointer enters or leaves an axis edge, not on
            // every move along it.
            MouseOnEdgeType old = this.mouseOnEdge;
            this.mouseOnEdge = this.CheckHitEdge(e);
            if (old == MouseOnEdgeType.None && this.mouseOnEdge != MouseOnEdgeType.None)
            {
                // カーソルがX軸線上にあるときは、Panの挙動を止めたいので再描画する（下のメソッドを実行するとハンドラが消えてしまうため）
                PlotModel.InvalidatePlot(false);
            }
            else
            {
                // カーソルがX軸線上になくなったときは、Panの挙動を再開させたいので再描画する（下のメソッドを実行するとハンドラが消えてしまうため）
                if (old != MouseOnEdgeType.None && this.mouseOnEdge == MouseOnEdgeType.None)
                {
                    PlotModel.InvalidatePlot(false);
                }
            }

            // While a button is held the event is marked handled, so OxyPlot's default handling
            // does not also act on this drag.
            e.Handled = this.mouseDown;

            // Repeated events at the same position are ignored; oldPos is updated only at the end,
            // so the early returns below leave it unchanged.
            if (!oldPos.Equals(e.Position))
            {
                var layout = instance.LayoutMeta.Wave[waveNo];
                // X uses the first horizontal axis; Y uses the axis of the focus channel, so Y
                // values are read in that channel's scale.
                Axis xAxis = PlotModel.Axes.FirstOrDefault(axis => axis.IsHorizontal());
                Axis yAxis = AxisDataManagerY.GetAxisByChannelId(layout.ChannelData.FocusChannel);
                if (null == xAxis || null == yAxis)
                {
                    return;
                }
                double x = xAxis.InverseTransform(e.Position.X);
                if (double.IsInfinity(x))
                {
                    // arrow key down状態から、マウスカーソルを動かすとここに入る
                    return;
                }

                string focus_id = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo].ChannelData.FocusChannel;
                ChannelTimeSeriesExperiment channel = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.FirstOrDefault(ch => ch.Meta._Id == focus_id);
                if (null != channel)
                {
                    // With a focus channel present, the raw X value is adjusted for that channel
                    // according to the absolute/relative X mode and the zero position.
                    x = instance.GetAdjustAxis(instance.GetAbsoluteX(this.waveNo), channel, x, instance.GetTimeRelativeZeroPos(this.waveNo));
                }
                DataPoint point = new DataPoint(x, yAxis.InverseTransform(e.Position.Y));
                if (mouseDown)
                {
                    // Dragging a vertical cursor moves it only while the pointer is inside the
                    // plot area horizontally; dragging a horizontal cursor always moves it and
                    // shows a tracker with the value text for the Y position.
                    if (null != traceCursor)
                    {
                        switch ((traceCursor).Type)
                        {
                            case LineAnnotationType.Vertical:
                                PlotModel.PlotView.SetCursorType(CursorType.ZoomHorizontal);
                                if ((e.Position.X <= this.PlotModel.PlotArea.Right) &&
                                    (e.Position.X >= this.PlotModel.PlotArea.Left))
                                {
                                    traceCursor.X = point.X;
                                    traceCursor.Y = point.Y;
                                }
                                PlotModel.InvalidatePlot(false);
                                break;
                            case LineAnnotationType.Horizontal:

                                trackerHitResult.PlotModel = PlotModel;
                                trackerHitResult.Position = e.Position;
                                trackerHitResult.Text = GetTrackValue(point.Y);
                                PlotModel.PlotView.ShowTracker(trackerHitResult);

                                PlotModel.PlotView.SetCursorType(CursorType.ZoomVertical);
                                traceCursor.X = point.X;
                                traceCursor.Y = point.Y;
                                PlotModel.InvalidatePlot(false);
                                break;
                            default:
                                break;
                        }
                    }
                    else
                    {
                        // With no cursor being dragged, a held event item is dragged by setting
                        // its Time to the adjusted X value.
                        if (null != moveEventItem)
                        {
                            PlotModel.PlotView.SetCursorType(CursorType.ZoomHorizontal);
                            ((ArbitralEvent)moveEventItem.EventData).Time = x;
                            PlotModel.InvalidatePlot(false);
                        }
                    }
                }
                else
                {
                    // Hover branch: the cursor shape starts as Pan or Default depending on the
                    // MouseSelect setting, and may be changed by the annotation scan below.
                    Point screenPoint = new Point((int)e.Position.X, (int)e.Position.Y);

                    if (true == instance.LayoutMeta.Window.Display.Wave.MouseSelect)
                    {
                        PlotModel.PlotView.SetCursorType(CursorType.Pan);
                    }
                    else
                    {
                        PlotModel.PlotView.SetCursorType(CursorType.Default);
                    }

                    // ToolTip 表示
                    this.moveCursor = null;
                    // The event under the pointer gets a tooltip 16 pixels below the pointer only
                    // if markers are enabled for its type; afterwards only ANY events stay in
                    // moveEventItem, so only those can be dragged on the next press.
                    this.moveEventItem = eventItems.GetEventBase(screenPoint);
                    if (null != moveEventItem)
                    {
                        LayoutMeta.WaveObject meta = instance.LayoutMeta.Wave[waveNo];
                        if ((EventType.ANALYZE == moveEventItem.EventData.TypeEvent && meta.DisplaySet.Event.AnalyzeEvent.Action.EventMarker) ||
                            (EventType.ANY == moveEventItem.EventData.TypeEvent && meta.DisplaySet.Event.AnyEvent.Action.EventMarker))
                        {
                            this.toolTip.Show(moveEventItem.GetToolTipText(this.waveNo), this.PlotModel.PlotView as Control, (int)e.Position.X, (int)e.Position.Y + 16, TOOLTIP_TIME);
                        }

                        if (EventType.ANY != this.moveEventItem.EventData.TypeEvent)
                        {
                            this.moveEventItem = null;
                        }
                    }
                    else
                    {
                        // The trigger text is split at CrLf into kind (first part) and time
                        // (second part); the display flags choose nothing, the kind only, the time
                        // only, or the whole text.
                        string stTooltip = this.triggerCursorItems.IsTrigger(new Point((int)e.Position.X, (int)e.Position.Y));   // point is a mouse position
                        if (string.Empty != stTooltip)
                        {
                            LayoutMeta.WaveObject meta = instance.LayoutMeta.Wave[waveNo];
                            string viewStr = string.Empty;
                            string[] tempTooltipStr = stTooltip.Split(new string[] { CommonUtility.CrLfStr }, StringSplitOptions.RemoveEmptyEntries);
                            // With fewer than two parts, viewStr stays empty and no trigger
                            // tooltip is shown.
                            if (null != tempTooltipStr &&
                                2 <= tempTooltipStr.Length)
                            {
                                if (false == meta.DisplaySet.Event.TriggerPoint.DisplayItem.TriggerKind &&
                                    false == meta.DisplaySet.Event.TriggerPoint.DisplayItem.Time)
                                {
                                    viewStr = string.Empty;
                                }
                                else if (true == meta.DisplaySet.Event.TriggerPoint.DisplayItem.TriggerKind &&
                                         false == meta.DisplaySet.Event.TriggerPoint.DisplayItem.Time)
                                {
                                    viewStr = tempTooltipStr[0];
                                }
                                else if (false == meta.DisplaySet.Event.TriggerPoint.DisplayItem.TriggerKind &&
                                         true == meta.DisplaySet.Event.TriggerPoint.DisplayItem.Time)
                                {
                                    viewStr = tempTooltipStr[1];
                                }
                                else
                                {
                                    viewStr = stTooltip;
                                }
                            }

                            if (false == string.IsNullOrEmpty(viewStr))
                            {
                                this.toolTip.Show(viewStr, this.PlotModel.PlotView as Control, (int)e.Position.X, (int)e.Position.Y + 16, TOOLTIP_TIME);
                            }
                        }
                        else
                        {
                            // With no event or trigger under the pointer, the cursor tooltip for
                            // the current position is used instead.
                            CursorToolTip(e.Position);
                        }
                    }

                    bool tooltipDisplayed = false;
                    foreach (var annotation in PlotModel.Annotations)
                    {
                        var lineAnnotation = annotation as LineAnnotation;
                        if (null != lineAnnotation)
                        {
                            switch (lineAnnotation.Type)
                            {
                                case LineAnnotationType.Vertical:
                                    // A line annotation counts as hit within 2 pixels on screen;
                                    // for example a pointer at pixel 301 hits a line at 303. Only
                                    // vertical hits set moveCursor, while horizontal hits only
                                    // change the cursor shape.
                                    if (Math.Abs(xAxis.Transform(point.X) - xAxis.Transform(lineAnnotation.X)) <= 2)
                                    {
                                        this.moveCursor = lineAnnotation;
                                        PlotModel.PlotView.SetCursorType(CursorType.ZoomHorizontal);
                                        tooltipDisplayed = true;
                                    }
                                    break;
                                case LineAnnotationType.Horizontal:
                                    if (Math.Abs(yAxis.Transform(point.Y) - yAxis.Transform(lineAnnotation.Y)) <= 2)
                                    {
                                        PlotModel.PlotView.SetCursorType(CursorType.ZoomVertical);
                                        tooltipDisplayed = true;
                                    }
                                    break;
                                default:
                                    break;
                            }

                            // The scan stops at the first annotation that is hit and shows that
                            // annotation's tooltip.
                            if (tooltipDisplayed)
                            {
                                CursorToolTip(e.Position, lineAnnotation);
                                break;
                            }
                        }
                    }
                }

                // The position is recorded only after a full pass, so the next event at the same
                // point is ignored.
                oldPos = e.Position;
            }
        }
    }
}
