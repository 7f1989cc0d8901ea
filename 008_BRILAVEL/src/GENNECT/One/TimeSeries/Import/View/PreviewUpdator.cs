/*
 * Drives an OxyPlot preview of imported channels inside a WinForms PlotView. InitializePreview
 * installs a fresh model and the mouse and key bindings. LoadPreview loads channel metadata into a
 * ChannelPreviewRepository and rebuilds a seconds X axis plus one Y axis per channel, while
 * EmptyPreview swaps in placeholder 0 to 1 axes. Series are built only in UpdatePlotX, which runs
 * from the X axis's AxisChanged handler and draws each channel's data resampled for the visible
 * range and plot width. Y axes zoom together through their own handler, and double-click or Escape
 * restore full ranges through ResetPlot.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.TimeSeries.Import.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using OxyPlot;
using OxyPlot.Axes;
using OxyPlot.Series;
using OxyPlot.WindowsForms;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using TickStyle = OxyPlot.Axes.TickStyle;
using static BRILAVEL.GENNECT.One.TimeSeries.Import.ImportConstant;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View
{
    public class PreviewUpdator
    {
        public PlotView PlotView { get; private set; }
        public ChannelPreviewRepository ChannelRepository { get; private set; }

        /// <summary>
        /// Holds the Y-axis title font. The constructor overwrites this starting value with
        /// PlotUtility's default for the current model.
        /// </summary>
        private string axisDefaultFontY = "Segoe UI";

        public PreviewUpdator(PlotView plotView, string timeSeriesDir)
        {
            this.PlotView = plotView;
            this.ChannelRepository = new ChannelPreviewRepository(timeSeriesDir);
            SubscribeEvent();
            // The font is read from whatever model the view holds at construction, before
            // InitializePreview replaces that model.
            this.axisDefaultFontY = PlotUtility.GetDefaultFont(PlotView.Model);
        }

        public void InitializePreview()
        {
            // A new model drops every axis and series from the previous preview. LoadPreview and
            // EmptyPreview then work on this model.
            PlotView.Model = new PlotModel();

            // PlotView.ControllerのSetting
            PlotView.Controller = new PlotController();
            // Clearing the default bindings first means only the gestures bound below are active.
            PlotView.Controller.UnbindAll();

            PlotView.Controller.BindMouseWheel(OxyModifierKeys.None, PlotCommands.ZoomWheel);
            // A left drag zooms to a rectangle. A left double-click (click count 2) resets the
            // axes at the cursor.
            PlotView.Controller.BindMouseDown(OxyMouseButton.Left, PlotCommands.ZoomRectangle);
            PlotView.Controller.BindMouseDown(OxyMouseButton.Left, OxyModifierKeys.None, 2, PlotCommands.ResetAt);
            PlotView.Controller.BindMouseDown(OxyMouseButton.Right, OxyModifierKeys.None, PlotCommands.PanAt);

            // Plain arrow keys pan by the normal step, and the Control variants below pan by the
            // fine step.
            PlotView.Controller.BindKeyDown(OxyKey.Right, OxyModifierKeys.None, PlotCommands.PanRight);
            PlotView.Controller.BindKeyDown(OxyKey.Left, OxyModifierKeys.None, PlotCommands.PanLeft);
            PlotView.Controller.BindKeyDown(OxyKey.Up, OxyModifierKeys.None, PlotCommands.PanUp);
            PlotView.Controller.BindKeyDown(OxyKey.Down, OxyModifierKeys.None, PlotCommands.PanDown);

            PlotView.Controller.BindKeyDown(OxyKey.Right, OxyModifierKeys.Control, PlotCommands.PanRightFine);
            PlotView.Controller.BindKeyDown(OxyKey.Left, OxyModifierKeys.Control, PlotCommands.PanLeftFine);
            PlotView.Controller.BindKeyDown(OxyKey.Up, OxyModifierKeys.Control, PlotCommands.PanUpFine);
            PlotView.Controller.BindKeyDown(OxyKey.Down, OxyModifierKeys.Control, PlotCommands.PanDownFine);

            // Escape runs OxyPlot's reset. PlotView_KeyDown also reacts to Escape so that full
            // ranges are restored.
            PlotView.Controller.BindKeyDown(OxyKey.Escape, OxyModifierKeys.None, PlotCommands.Reset);
        }

        // アップデートすべき波形を決めて更新する
        public void LoadPreview(ChannelMeta meta)
        {

            // The repository is updated with a single-item list, so the preview shows just this
            // channel's metadata.
            this.ChannelRepository.Update(new List<ChannelMeta>() { meta });
            // Only the axes are rebuilt here. Series appear once the new X axis raises AxisChanged
            // and UpdatePlotX runs.
            InitializePlot();
        }

        public void EmptyPreview()
        {
            // With no channels left, ResetPlot is skipped by the double-click and Escape handlers.
            this.ChannelRepository.Channels.Clear();
            EmptyPlot();
        }

        public void UpdatePreview()
        {
            // Passing true makes OxyPlot refresh series data before redrawing. The other redraws
            // here pass false, which only repaints.
            PlotView.InvalidatePlot(true);
        }

        private void SubscribeEvent()
        {
            // These WinForms handlers run alongside the controller bindings set in
            // InitializePreview.
            PlotView.MouseDoubleClick += PlotView_MouseDoubleClick;
            PlotView.KeyDown += PlotView_KeyDown;
        }

        private void InitializePlot()
        {
            // X must be rebuilt before Y because InitializeAxisX inserts its axis at index 0. The
            // vertical axes follow it in the axis list.
            InitializeAxisX();
            InitializeAxisY();
            // Resetting clears any zoom or pan view so each new axis shows its Minimum to Maximum
            // range.
            PlotView.Model.ResetAllAxes();
            PlotView.InvalidatePlot(false);
        }

        private void EmptyPlot()
        {
            EmptyAxisX();
            EmptyAxisY();
            PlotView.Model.ResetAllAxes();
            PlotView.InvalidatePlot(false);
        }

        private void InitializeAxisX()
        {
            // ToArray takes a snapshot so axes can be removed while the loop walks the list.
            foreach (Axis axis in PlotView.Model.Axes.ToArray())
            {
                if (axis.IsHorizontal()) PlotView.Model.Axes.Remove(axis);
            }

            double tempStartX = double.MaxValue;
            double tempEndX = double.MinValue;
            double tempAbsoluteStartX = double.MaxValue;
            double tempAbsoulteEndX = double.MinValue;

            // 波形から、絶対的な最大最小を求める （つまりこの最大最小を越える描写が行われることはない）
            foreach (ChannelPreviewTimeSeries channel in ChannelRepository.Channels)
            {
                tempStartX = Math.Min(tempStartX, channel.GetDoubleStartX());
                tempEndX = Math.Max(tempEndX, channel.GetDoubleStopX());
            }

            tempAbsoulteEndX = Math.Max(tempAbsoulteEndX, tempEndX);
            tempAbsoluteStartX = Math.Min(tempAbsoluteStartX, tempStartX);

            // 時系列波形の表示に使われる秒 （ chartEndSec <= tempAbsoluteEndX とする ）
            double chartStartSec = 0.00;
            double chartEndSec = 0.00;
            // The visible time range comes from the repository. It sets both the starting view and
            // the absolute limits, so zoom and pan cannot leave it.
            ChannelRepository.GetMinMaxTimeSec(out chartStartSec, out chartEndSec);

            // With AbsoluteMinimum and AbsoluteMaximum equal to the data range, panning past the
            // first or last sample is clamped.
            var axisX = new LinearAxis
            {
                TickStyle = TickStyle.Inside,
                TicklineColor = OxyColors.LightGray,
                MajorTickSize = 5,
                MinorTickSize = 5,
                MajorGridlineColor = OxyColors.LightGray,
                MinorGridlineColor = OxyColors.LightGray,
                MajorGridlineThickness = 0.01,
                MajorGridlineStyle = LineStyle.Dash,
                MinorGridlineThickness = 0.001, // 1.0なら無し
                MinorGridlineStyle = LineStyle.Dot,
                Position = AxisPosition.Bottom,

                AbsoluteMinimum = chartStartSec,
                AbsoluteMaximum = chartEndSec,
                Minimum = chartStartSec,
                Maximum = chartEndSec,
                Title = "[s]",
                Tag = new Dictionary<string, object>{
                    { "xy", "X" },
                    {"type","linearAxis" }, // このタグを付けることで、グループをまたぐズームを有効化
                },
            };
            // Every zoom or pan on this axis goes through Axis_AxisChangedX, which rebuilds the
            // series for the new range.
            axisX.AxisChanged += Axis_AxisChangedX;
            // Inserting at index 0 keeps the X axis first, ahead of the per-channel Y axes that
            // are appended later.
            PlotView.Model.Axes.Insert(0, axisX);
        }

        private void InitializeAxisY()
        {
            foreach (Axis axis in PlotView.Model.Axes.ToArray())
            {
                if (axis.IsVertical()) PlotView.Model.Axes.Remove(axis);
            }

            double tempStartY = double.MaxValue;
            double tempEndY = double.MinValue;

            // 波形から、絶対的な最大最小を求める （つまりこの最大最小を越える描写が行われることはない）
            foreach (ChannelPreviewTimeSeries channel in ChannelRepository.Channels)
            {
                tempStartY = Math.Min(tempStartY, channel.Meta._Value._Lower);
                tempEndY = Math.Max(tempEndY, channel.Meta._Value._Upper);
            }

            // One Y axis is made per channel. Its Key is the channel's Meta._Id, which is also the
            // YAxisKey given to that channel's series in UpdatePlotX, so each series scales on its
            // own axis.
            for (var i = 0; i < ChannelRepository.Channels.Count; i++) {
                string key = ChannelRepository.Channels[i].Meta._Id;
                // No AbsoluteMinimum or AbsoluteMaximum is set, so Y can be panned beyond Lower
                // and Upper. The title joins prefix and unit, for example "m" and "V" give "[mV]".
                var axisY = new LinearAxis
                {
                    IsAxisVisible = true,
                    Key = key,

                    TickStyle = TickStyle.Inside,
                    TicklineColor = OxyColors.LightGray,
                    TitleFont = axisDefaultFontY,

                    MajorTickSize = 5,
                    MajorGridlineColor = OxyColors.LightGray,
                    MinorGridlineColor = OxyColors.LightGray,
                    MajorGridlineThickness = 0.01,
                    MajorGridlineStyle = LineStyle.Dash,
                    MinorGridlineThickness = 0.001, // 1.0なら無し
                    MinorGridlineStyle = LineStyle.None,
                    Position = AxisPosition.Left,

                    Minimum = ChannelRepository.Channels[i].Meta._Value._Lower,
                    Maximum = ChannelRepository.Channels[i].Meta._Value._Upper,
                    Title = string.Format("[{0}{1}]", ChannelRepository.Channels[i].Meta._Value._UnitPrefix,
                        ChannelRepository.Channels[i].Meta._Value._Unit),
                    Tag = null,
                };
                axisY.AxisChanged += Axis_AxisChangedY;
                // All these axes sit on the left and are kept in step by Axis_AxisChangedY.
                PlotView.Model.Axes.Add(axisY);
            }
        }

        private void EmptyAxisX()
        {
            foreach (Axis axis in PlotView.Model.Axes.ToArray())
            {
                if (axis.IsHorizontal()) PlotView.Model.Axes.Remove(axis);
            }

            // With no data, the X axis is fixed to a 0 to 1 second range with no title. Its
            // AxisChanged handler stays attached, so UpdatePlotX still runs over the now empty
            // repository.
            double chartStartSec = 0.00;
            double chartEndSec = 1.00;

            var axisX = new LinearAxis
            {
                TickStyle = TickStyle.Inside,
                TicklineColor = OxyColors.LightGray,
                MajorTickSize = 5,
                MinorTickSize = 5,
                MajorGridlineColor = OxyColors.LightGray,
                MinorGridlineColor = OxyColors.LightGray,
                MajorGridlineThickness = 0.01,
                MajorGridlineStyle = LineStyle.Dash,
                MinorGridlineThickness = 0.001, // 1.0なら無し
                MinorGridlineStyle = LineStyle.Dot,
                Position = AxisPosition.Bottom,

                AbsoluteMinimum = chartStartSec,
                AbsoluteMaximum = chartEndSec,
                Minimum = chartStartSec,
                Maximum = chartEndSec,
                Title = string.Empty,
                Tag = new Dictionary<string, object>{
                    { "xy", "X" },
                    {"type","linearAxis" }, // このタグを付けることで、グループをまたぐズームを有効化
                },
            };
            axisX.AxisChanged += Axis_AxisChangedX;
            PlotView.Model.Axes.Insert(0, axisX);
        }

        private void EmptyAxisY()
        {
            foreach (Axis axis in PlotView.Model.Axes.ToArray())
            {
                if (axis.IsVertical()) PlotView.Model.Axes.Remove(axis);
            }

            // The placeholder Y axis has the key "Empty", which matches no channel id. ResetPlot
            // therefore leaves it unchanged, and no AxisChanged handler is attached to it.
            var axisY = new LinearAxis
            {
                IsAxisVisible = true,
                Key = "Empty",

                TickStyle = TickStyle.Inside,
                TicklineColor = OxyColors.LightGray,
                TitleFont = axisDefaultFontY,

                MajorTickSize = 5,
                MajorGridlineColor = OxyColors.LightGray,
                MinorGridlineColor = OxyColors.LightGray,
                MajorGridlineThickness = 0.01,
                MajorGridlineStyle = LineStyle.Dash,
                MinorGridlineThickness = 0.001, // 1.0なら無し
                MinorGridlineStyle = LineStyle.None,
                Position = AxisPosition.Left,

                AbsoluteMinimum = 0,
                AbsoluteMaximum = 1,
                Minimum = 0,
                Maximum = 1,
                Title = string.Empty,
                Tag = new Dictionary<string, object>{
                    { "xy", "Y" },
                    {"type","linearAxis" }, // このタグを付けることで、グループをまたぐズームを有効化
                },
            };
            // Added after the X axis that EmptyAxisX inserted at index 0.
            PlotView.Model.Axes.Add(axisY);
        }

        // 表示の更新
        private void ResetPlot()
        {
            // 値の補正計算
            // --------------------------------------------------
            double tempStartX = double.MaxValue;
            double tempEndX = double.MinValue;
            double tempAbsoluteStartX = double.MaxValue;
            double tempAbsoulteEndX = double.MinValue;

            // 波形から、絶対的な最大最小を求める （つまりこの最大最小を越える描写が行われることはない）
            foreach (ChannelPreviewTimeSeries channel in ChannelRepository.Channels)
            {
                tempStartX = Math.Min(tempStartX, channel.GetDoubleStartX());
                tempEndX = Math.Max(tempEndX, channel.GetDoubleStopX());
            }

            tempAbsoulteEndX = Math.Max(tempAbsoulteEndX, tempEndX);
            tempAbsoluteStartX = Math.Min(tempAbsoluteStartX, tempStartX);

            // 時系列波形の表示に使われる秒 （ chartEndSec <= tempAbsoluteEndX とする ）
            double chartStartSec = 0.00;
            double chartEndSec = 0.00;
            ChannelRepository.GetMinMaxTimeSec(out chartStartSec, out chartEndSec);

            // 処理
            // --------------------------------------------------
            var isAxisUpdatedX = false;
            var isAxisUpdatedY = false;

            // Every axis that is not horizontal is treated as a channel Y axis and matched to a
            // channel by its Key.
            foreach (Axis axis in PlotView.Model.Axes)
            {
                if (axis.IsHorizontal())
                {
                    axis.Minimum = chartStartSec;
                    axis.Maximum = chartEndSec;
                    isAxisUpdatedX = true;
                }
                else
                {
                    // An axis whose key matches no loaded channel keeps its current range.
                    string channelId = axis.Key;
                    var channel = ChannelRepository.Channels.FirstOrDefault(x => x.Meta._Id == channelId);
                    
                    // Y is restored to the channel's Lower to Upper range from its metadata,
                    // undoing any zoom.
                    if (channel != null)
                    {
                        double minY = channel.Meta._Value._Lower;
                        double maxY = channel.Meta._Value._Upper;

                        axis.Minimum = minY;
                        axis.Maximum = maxY;
                        isAxisUpdatedY = true;
                    }
                }
            }

            // 更新がかかったなら、大本のコントロールに対して再描写処理を命じる
            if (isAxisUpdatedX && isAxisUpdatedY)
            {
                // The redraw happens only when the X axis and at least one channel Y axis were
                // set. Setting Minimum and Maximum first matters: Axis_AxisChangedX pins them to
                // the zoomed view, so a reset alone would return to that zoomed range.
                PlotView.Model.ResetAllAxes();
                PlotView.InvalidatePlot(false);
            }
        }

        // 表示の更新
        private void UpdatePlotX(double min_x, double max_x)
        {
            // Series are rebuilt from scratch on each X change, so a channel that fails below is
            // simply missing from the plot.
            PlotView.Model.Series.Clear();

            foreach (ChannelPreviewTimeSeries channel in ChannelRepository.Channels)
            {
                try
                {
                    // The channel fills its OxyTimeSeries buckets for the visible range at about
                    // one sample per pixel of plot width. For example, a width of 812.6 rounds to
                    // 813.
                    channel.GetChannelTopMinMax(false, min_x, max_x, (int)Math.Round(PlotView.Model.Width), false);
                }
                catch (Exception ex)
                {
                    // An error in one channel is written to the console and that channel is
                    // skipped, so the others still draw.
                    Console.WriteLine(ex.Message.ToString());
                    continue;
                }

                LineSeries temp = null;
                MinMaxBarSeries tempBox = null;
                AreaSeries tempArea = null;

                // The series type follows a fixed priority: boxes first, then area bands, then
                // steps, and otherwise the plain "top" line. Only the first non-empty bucket in
                // this order is drawn.
                if (channel.OxyTimeSeries["box"].Count != 0)
                {
                    tempBox = new MinMaxBarSeries()
                    {
                        YAxisKey = channel.Meta._Id,
                        Tag = channel,
                        StrokeThickness = 2,
                        TrackerFormatString = string.Empty,
                        Title = channel.Meta._Name,
                    };

                    // OfType keeps only DataBox entries and silently drops other items in the
                    // bucket.
                    var boxs = channel.OxyTimeSeries["box"].OfType<DataBox>().ToList();
                    for (int i = 0; i < boxs.Count; i++)
                    {
                        var box = boxs[i];
                        // Each box becomes a bar from X to X+Width and from Y to Y+Height. For
                        // example, X=2, Width=0.5, Y=-1, Height=3 spans 2 to 2.5 and -1 to 2.
                        var item = new MinMaxBarItem(box.X, box.Y, box.X + box.Width, box.Y + box.Height, box.V, box.Show);
                        tempBox.Items.Add(item);
                    }
                    PlotView.Model.Series.Add(tempBox);
                }
                else if (channel.OxyTimeSeries["area_max"].Count != 0 || channel.OxyTimeSeries["area_min"].Count != 0) {
                    // The band is drawn between area_max as the upper edge (Points) and area_min
                    // as the lower edge (Points2). Either edge may be empty.
                    tempArea = new AreaSeries()
                    {
                        YAxisKey = channel.Meta._Id,
                        Tag = channel,
                        TrackerFormatString = string.Empty,
                        LineStyle = LineStyle.Solid,
                        CanTrackerInterpolatePoints = false,
                        Title = channel.Meta._Name,
                    };
                    if (channel.OxyTimeSeries["area_max"].Count != 0) {
                        tempArea.Points.AddRange(channel.OxyTimeSeries["area_max"].OfType<DataPoint>().ToList());
                    }
                    if (channel.OxyTimeSeries["area_min"].Count != 0)
                    {
                        tempArea.Points2.AddRange(channel.OxyTimeSeries["area_min"].OfType<DataPoint>().ToList());
                    }
                    PlotView.Model.Series.Add(tempArea);
                }
                else
                {
                    if (channel.OxyTimeSeries["step"].Count != 0)
                    {
                        // Step data is drawn as a stair-step line so values hold flat between
                        // samples.
                        temp = new StairStepSeries()
                        {
                            YAxisKey = channel.Meta._Id,
                            Tag = channel,
                            TrackerFormatString = string.Empty,
                            LineStyle = LineStyle.Solid,
                            CanTrackerInterpolatePoints = false,
                            Title = channel.Meta._Name,
                        };
                        temp.Points.AddRange(channel.OxyTimeSeries["step"].OfType<DataPoint>().ToList());
                    }
                    else
                    {
                        temp = new LineSeries()
                        {
                            YAxisKey = channel.Meta._Id,
                            Tag = channel,
                            TrackerFormatString = string.Empty,
                            LineStyle = LineStyle.Solid,
                            CanTrackerInterpolatePoints = false,
                            Title = channel.Meta._Name,
                        };
                        // When "step" is empty, the line uses the "top" bucket even if it is also
                        // empty, so the channel gets a series with no points.
                        temp.Points.AddRange(channel.OxyTimeSeries["top"].OfType<DataPoint>().ToList());
                    }
                    // Every series sets YAxisKey to the channel id so it binds to the Y axis made
                    // for that channel.
                    PlotView.Model.Series.Add(temp);
                }
            }
        }

        // Xの更新時に更新する
        private void Axis_AxisChangedX(object sender, AxisChangedEventArgs e) {
            var axis = sender as Axis;
            // A NaN or zero-width visible range cannot be resampled, so the axis reverts without
            // raising AxisChanged again.
            if (double.IsNaN(axis.ActualMinimum) || double.IsNaN(axis.ActualMaximum) || Math.Abs(axis.ActualMaximum - axis.ActualMinimum) < 1E-15)
            {
                axis.ResetWithoutNotification();
                return;
            }
            // The span is the range now on screen. The target is the range last pinned on the
            // axis.
            double span = axis.ActualMaximum - axis.ActualMinimum;
            double target = axis.Maximum - axis.Minimum;
            // 時間が短くて、設定できないときはもとに戻す
            if (!IsPermitZoomingX(span))
            {
                // Views narrower than 1e-9 on this seconds axis are refused and reverted without
                // notification, which stops the handler from firing again.
                axis.ResetWithoutNotification();
                return;
            }
            // 基準に満たないとき
            if (CommonUtility.IsEquals(span, target, 1e-14))
            {
                // In each branch, Minimum and Maximum are set to the range now on screen. Later
                // resets then return here until ResetPlot restores the full range.
                axis.Maximum = axis.ActualMaximum;
                axis.Minimum = axis.ActualMinimum;
            }
            else if (span - target > 0)
            {
                axis.Maximum = axis.ActualMaximum;
                axis.Minimum = axis.ActualMinimum;
            }
            else
            {
                axis.Maximum = axis.ActualMaximum;
                axis.Minimum = axis.ActualMinimum;
            }

            // The series are resampled for the pinned range, so zooming in brings finer detail.
            this.UpdatePlotX(axis.Minimum, axis.Maximum);
        }

        private bool IsPermitZoomingX(double span)
        {
            // 扱いやすいように変更
            if (span < 1E-09) return false;
            // Any span of at least 1e-9 is allowed.
            return true;
        }

        // Yを変化させないように、自動更新をオフにする
        private void Axis_AxisChangedY(object sender, AxisChangedEventArgs e)
        {
            var axis = sender as Axis;
            // The sender's visible range is copied onto every vertical axis, the sender included,
            // so all channel Y axes zoom and pan together.
            foreach (Axis ax in PlotView.Model.Axes)
            {
                if (ax.IsVertical())
                {
                    // spanは最大最小の差
                    double span = Math.Abs(axis.ActualMaximum - axis.ActualMinimum);
                    // A span under 1e-18 reverts the sender and stops. A NaN span passes this
                    // test, because comparisons with NaN are false, and is caught by the NaN check
                    // below.
                    if (!IsPermitZoomingY(span))
                    {
                        axis.ResetWithoutNotification();
                        return;
                    }

                    // On NaN or near-zero ranges the sender is reverted and that axis is left
                    // unchanged.
                    if (double.IsNaN(axis.ActualMinimum) || double.IsNaN(axis.ActualMaximum) || Math.Abs(axis.ActualMaximum - axis.ActualMinimum) < 1E-15)
                    {
                        axis.ResetWithoutNotification();
                        continue;
                    }
                    // This pins the range as Minimum and Maximum, the same way the X handler does.
                    ax.Maximum = axis.ActualMaximum;
                    ax.Minimum = axis.ActualMinimum;
                }
            }
        }

        private bool IsPermitZoomingY(double span)
        {
            // 拡大を検知するための閾値
            if (span < 1E-18) return false;
            // Any span of at least 1e-18 is allowed.
            return true;
        }

        private void PlotView_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // With nothing loaded there are no channel ranges to restore, so the double-click does
            // nothing.
            if (ChannelRepository.Channels.Count == 0)
            {
                return;
            }
            // This restores the full X range and each channel's Y range.
            ResetPlot();
        }

        private void PlotView_KeyDown(object sender, KeyEventArgs e)
        {
            // Only Escape is handled here. The arrow keys are handled by the plot controller's
            // bindings.
            if (e.KeyCode == Keys.Escape)
            {
                if (ChannelRepository.Channels.Count == 0)
                {
                    return;
                }
                ResetPlot();
            }
        }

        /// <summary>
        /// Raised through OnUpdateAxisX with this object as the sender.
        /// </summary>
        public event EventHandler UpdateAxisX;

        protected virtual void OnUpdateAxisX(EventArgs e)
        {
            // With no subscribers the null-conditional call does nothing.
            UpdateAxisX?.Invoke(this, e);
        }
    }
}
