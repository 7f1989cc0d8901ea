/*
 * Keeps an OxyPlot wave chart in step with the shared experiment state from the WaveViewerModel
 * singleton and with the layout entry picked by waveNo. ResetPlot rebuilds the horizontal range
 * from the channel repository, hands the vertical axes to AxisDataManagerY and then puts the
 * cursors back; in monitoring-logging mode it branches on loggingNowUpdate so that updates during
 * logging avoid notifying resets. The layout's focus channel drives SelectChannel, ChangeColor and
 * ChannnelBold, which restyle series and finish in SetFocusTitle so the focused axis title
 * follows. Cursor methods move entries of axisCursor, pan the horizontal axis when a cursor leaves
 * the visible range and repaint with InvalidatePlot(false), while ChannelPositionMove and
 * CommentEditEvent feed modal forms.
 */
using BRILAVEL.GENNECT.One.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using BRILAVEL.GENNECT.One.TimeSeries.View;
using OxyPlot;
using OxyPlot.Annotations;
using OxyPlot.Axes;
using OxyPlot.Series;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>
    /// 波形表示のViewModel
    /// </summary>
    public partial class WaveViewerPlotModel
    {
        /// <summary>
        /// 指定にもとづいて、波形グラフをリセットする
        /// </summary>
        /// <remarks>
        /// チャンネルの増減時に使用
        /// </remarks>
        public void ResetPlot(bool traceCursorUpdate)
        {
            // 実験データ
            var exp = WaveViewerModel.GetInstance();

            // 表示設定
            var displaySetting = exp.LayoutMeta.Wave[this.waveNo];


            // 時間軸
            var isTime = exp.GetAbsoluteX(waveNo) == Constant.AxisMode.Time;

            // The zero reference decides whether relative time counts from an event; isEvent is
            // passed both to each channel's start and stop lookup and to GetMinMaxTimeSec below,
            // so both use the same origin.
            var zeroPos = exp.GetTimeRelativeZeroPos(waveNo);
            var isEvent = zeroPos == Constant.TimeRelativeZeroPos.Event;

            // データから次の値を取得
            // * 時間軸方向の最小値
            // * 時間軸方向の最大値
            // * y軸方向の最小値
            // * y軸方向の最大値
            var minX = double.MaxValue;
            // Each bound is seeded with the opposite extreme so that the first channel always
            // replaces it; with no channels the seeds stay at double.MaxValue and double.MinValue.
            var maxX = double.MinValue;

            var minY = double.MaxValue;
            var maxY = double.MinValue;

            // The wide-zoom band is the union over all channels: channels with bands [-1, 5] and
            // [0, 10] give -1 and 10.
            double wideZoomMinY = double.MaxValue;
            double wideZoomMaxY = double.MinValue;

            foreach (var channel in exp.ChannelRepositorys.Channels)
            {
                // Every channel's start and stop are read in the same unit mode (time or not) and
                // against the same zero reference, so the minimum and maximum are comparable.
                minX = Math.Min(minX, channel.GetDoubleStartX(isTime, isEvent));
                maxX = Math.Max(maxX, channel.GetDoubleStopX(isTime, isEvent));

                wideZoomMinY = Math.Min(wideZoomMinY, channel.Meta.WideZoom.Lower);
                wideZoomMaxY = Math.Max(wideZoomMaxY, channel.Meta.WideZoom.Upper);

            }
            // 時刻軸以外ならば、maxXとminXも比較する
            maxY = Math.Max(maxY, maxX);
            minY = Math.Min(minY, minX);


            if (true)
            {
                // 絶対値から相対値への変換は、データ読み込み時に特殊処理をしてしまっているので、ここではシンプルに設定を行う
                double newValue1 = 0;
                double newValue2 = 0;
                if (isTime)
                {
                    exp.ChannelRepositorys.GetMinMaxDateTimeTick(out long unuseMinDataTick, out long unuseMaxDataTick, out long plotRangeTimeTick);

                    newValue1 = DateTimeAxis.ToDouble(new DateTime(unuseMinDataTick));
                    newValue2 = DateTimeAxis.ToDouble(new DateTime(unuseMaxDataTick));

                }
                else
                {
                    exp.ChannelRepositorys.GetMinMaxTimeSec(out newValue1, out newValue2, isEvent);
                }

                // Single throws unless the plot holds exactly one horizontal axis, so every plot
                // reaching this point must carry exactly one.
                var axis = this.PlotModel.Axes.Single(x => x.IsHorizontal());
                if (axis != null)
                {
                    // The absolute bounds stop later panning and zooming from leaving the data
                    // range, and Minimum and Maximum show the whole range at once.
                    axis.AbsoluteMinimum = newValue1;
                    axis.AbsoluteMaximum = newValue2;
                    axis.Minimum = newValue1;
                    axis.Maximum = newValue2;

                    // ロギング中かつ，表示途中の場合は・・・表示の更新をアニメーションしないようにする。
                    if (CommandArg.GetInstance().CommandMode == CommandMode.MonitoringLogging)
                    {
                        // During an update while logging runs, the axis is reset without raising
                        // change notifications, and the layout's stored X display area is
                        // overwritten with the new bounds so that the saved view matches what is
                        // shown; at the start of logging a normal Reset is used instead.
                        if (this.loggingNowUpdate)
                        {
                            // ロギング中の更新
                            axis.ResetWithoutNotification();
                            // 表示範囲を現在値のまま更新
                            displaySetting.DisplayArea.AxisX[0] = newValue1;
                            displaySetting.DisplayArea.AxisX[1] = newValue2;
                        }
                        else
                        {
                            // ロギングの開始
                            axis.Reset();
                        }
                    }
                    else
                    {
                        // 通常動作
                        axis.Reset();
                    }
                }
            }

            // その他はAxisDataManagerYに任せる
            if (CommandArg.GetInstance().CommandMode == CommandMode.MonitoringLogging)
            {

                // イベントハンドラの呼び出し回数抑止
                this.axisChangeTypes = AxisChangeTypes.Reset;

                // While logging is running, the vertical axes get a full reset only when
                // loggingNeedResetAxisY was raised, and clearing it here limits that to one reset
                // per raise; the horizontal update then goes through LoggingUpdateAxisX with the
                // caller's traceCursorUpdate.
                if (this.loggingNowUpdate)
                {
                    // ロギング中の全体更新処理・・・
                    if (this.loggingNeedResetAxisY)
                    {
                        //全体更新リセットフラグが立っていた場合、全体の最小最大が範囲外になっていた場合の更新処理
                        this.AxisDataManagerY.Reset(true);
                        this.loggingNeedResetAxisY = false;
                    }
                    this.LoggingUpdateAxisX(traceCursorUpdate);
                }
                else
                {
                    // ロギングの開始、終了・・・
                    var plotRangeData = new PlotRangeData();
                    // At the start or end of logging the vertical axes are reset and the cursor
                    // annotations are rebuilt with a redraw; traceCursorUpdate plays no part on
                    // this path.
                    this.AxisDataManagerY.Reset(false);
                    this.ResetTraceCursor(plotRangeData);
                }
            }
            else
            {
                // 表示可能なチャンネルを表示するとともに、立ち位置を採用する。
                var plotRangeData = new PlotRangeData();
                // Same sequence as the logging start and end path: vertical axes reset first so
                // that the cursors are re-added to the rebuilt axes, then a redraw.
                this.AxisDataManagerY.Reset(false);
                this.ResetTraceCursor(plotRangeData);
            }
        }

        /// <summary> 立ち位置を変更する </summary>
        /// <param name="redraw">再描画するか</param>
        /// <remarks>
        /// この処理では、MeasureValueを表示するチャンネルによって見せる軸を変更させていきます。
        /// UIによる軸の表示選択１　表示チャンネル選択リストにおける立ち位置の変更
        /// UIによる軸の表示選択２　測定値の編集で変更されるチャンネル、イベント　（マウスは軸を選択させる）
        /// UIによる軸の表示選択３　カーソルの移動　（ドラッグしたチャンネルを基に軸を変更させる）　ロギング時も可
        /// UIによる軸の表示選択４　表示させる検索と選択　実質１＋２
        /// </remarks>
        public void SelectChannel(bool redraw = false)
        {
            // The layout's focus channel decides which vertical axis Focus brings forward; a null
            // result means no axis matched that channel, which is only traced and not raised as an
            // error.
            LayoutMeta.WaveObject displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            OxyPlot.Axes.Axis axis = this.AxisDataManagerY.Focus(displaySetting.ChannelData.FocusChannel, displaySetting);

            if (axis != null)
            {
                // The horizontal A/B cursors are tied to the focused axis so their values are read
                // in that channel's units.
                this.SetHorizontalCursor(displaySetting, axis);

                if (redraw)
                {
                    // InvalidatePlot(true) also refreshes series data, unlike the false calls
                    // elsewhere in this class, which only repaint.
                    this.PlotModel.InvalidatePlot(true);
                }
            }
            else
            {
                DebugPrint.Trace("Illigal ID = {0}", displaySetting.ChannelData.FocusChannel);
            }


            // Runs whether or not an axis was found, so series styling and the focus title still
            // follow the focus channel.
            ChannnelBold();


        }

        /// <summary> チャンネルの色の変更 </summary>
        /// <remarks>
        /// 立ち位置の変更
        /// </remarks>
        public void ChangeColor(string id)
        {
            // Only the first series whose channel id equals id is restyled: each type branch ends
            // with break, and a series of any other type also ends the loop.
            LayoutMeta.WaveObject displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            // チャンネルの数だけ作成
            foreach (Series series in this.PlotModel.Series)
            {
                // Series of other channels are passed over; if no series has this id, nothing
                // changes.
                if (PlotUtility.GetChannelId(series) != id) continue;

                // チャンネルの色を変更します
                var color = displaySetting.ChannelData.ChannelDictionary[id].MetaInfo.ChannelColor.GetColor();

                if (series is LineSeries)
                {
                    // 折れ線グラフ
                    var serie = series as LineSeries;
                    // Width and selection are first reset to normal, so that a channel that has
                    // lost focus goes back to its plain style before the focused one is selected
                    // again below.
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.Color = color;
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            // Bold width and colour depend on SpecificationMethod; when Bold is
                            // off the selection colour is simply the series' own colour, so
                            // selecting it changes no colour.
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.Color;
                        }
                    }

                    break;
                }

                // Step series follow the same rules as line series.
                if (series is StairStepSeries)
                {
                    // 折れ線グラフ
                    var serie = series as StairStepSeries;
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.Color = color;
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.Color;
                        }
                    }

                    break;
                }

                // Bars carry the channel colour as both fill and stroke, and without bold the fill
                // colour becomes the selection colour.
                if (series is MinMaxBarSeries)
                {
                    // パルス波形のグラフ
                    var serie = series as MinMaxBarSeries;
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.FillColor = color;
                    serie.StrokeColor = color;
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.FillColor;
                        }
                    }

                    break;
                }

                // Area series of measured values follow the same rules as line series.
                if (series is AreaSeries)
                {
                    // 波形計測値のグラフ
                    var serie = series as AreaSeries;
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.Color = color;
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.Color;
                        }
                    }

                    break;
                }

                // それ以外は終了
                break;
            }
        }

        /// <summary>
        /// チャンネル名の更新処理
        /// </summary>
        /// <param name="id">チャンネルID</param>
        public void ChangeCaption(string id)
        {
            // Only the first series with a matching id is retitled with GetTitle(id); as in
            // ChangeColor, a series of an unhandled type also ends the loop.
            LayoutMeta.WaveObject displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            // チャンネルの数だけ作成
            foreach (Series series in this.PlotModel.Series)
            {
                if (PlotUtility.GetChannelId(series) != id) continue;

                if (series is LineSeries)
                {
                    // 折れ線グラフ
                    LineSeries tempSeries = series as LineSeries;
                    tempSeries.Title = this.GetTitle(id);
                    // ドキュメント上はInvalidatePlotが必要となっているけど、GraphControl側でRefreshをしないとグラフが更新されない。
                    break;
                }

                if (series is StairStepSeries)
                {
                    // 折れ線グラフ
                    StairStepSeries tempSeries = series as StairStepSeries;
                    tempSeries.Title = this.GetTitle(id);

                    // ドキュメント上はInvalidatePlotが必要となっているけど、GraphControl側でRefreshをしないとグラフが更新されない。
                    break;
                }

                if (series is MinMaxBarSeries)
                {
                    // パルス波形のグラフ
                    MinMaxBarSeries tempSeries = series as MinMaxBarSeries;
                    tempSeries.Title = this.GetTitle(id);

                    // ドキュメント上はInvalidatePlotが必要となっているけど、GraphControl側でRefreshをしないとグラフが更新されない。
                    break;
                }

                if (series is AreaSeries)
                {
                    // 波形計測値のグラフ
                    AreaSeries tempSeries = series as AreaSeries;
                    tempSeries.Title = this.GetTitle(id);

                    // ドキュメント上はInvalidatePlotが必要となっているけど、GraphControl側でRefreshをしないとグラフが更新されない。
                    break;
                }

                break;
            }

            // Runs even when no series matched id, so the focused axis title is refreshed either
            // way.
            this.SetFocusTitle();
        }

        /// <summary>
        /// Builds one AxisZoomControl for each vertical axis that has axis data with at least one
        /// channel, and hands them with the shared PlotModel to a modal dialog; OrgMin and OrgMax
        /// are the axis' overall range, CurMin and CurMax its current view.
        /// </summary>
        public void ChannelPositionMove()
        {
            AxisZoomControl azc;
            var azcs = new List<AxisZoomControl>();
            // 表示設定
            var displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            foreach (var item in this.PlotModel.Axes)
            {
                // The horizontal axis is skipped, as are vertical axes without axis data or
                // channels, so the dialog lists only axes that actually plot something.
                if (item.IsHorizontal()) continue;
                AxisDataY axisData = this.AxisDataManagerY.GetAxisDataByAxisKey(item.Key);
                if (axisData == null || axisData.Channels == null || axisData.Channels.Count == 0) continue;

                OxyColor color = OxyColors.Gray;
                string axisName = string.Empty;
                string axisUnit = string.Empty;
                List<string> channelNames = new List<string>();
                // An axis used by one channel takes that channel's colour and name; an axis shared
                // by several channels takes a fixed colour and lists every channel name.
                if (axisData.Channels.Count == 1)
                {
                    color = axisData.Channels[0].ChannelColor.GetColor();
                    axisName = axisData.Name;
                    axisUnit = string.Format("{0}{1}", axisData.UnitPrefix, axisData.Unit);
                    channelNames = new List<string>() { axisData.Channels[0].ChannelName };
                }
                else
                {
                    // Fixed colour for an axis shared by several channels.
                    color = "6495ED".GetColor();
                    axisName = axisData.Name;
                    axisUnit = string.Format("{0}{1}", axisData.UnitPrefix, axisData.Unit);
                    channelNames = axisData.Channels.Select(c => c.ChannelName).ToList();
                }

                // An empty axis name is shown as "--": with prefix "m" and unit "V" the label
                // reads "-- [mV]". The colour copies only R, G and B, so alpha is dropped.
                azc = new AxisZoomControl
                {
                    Key = item.Key,
                    OrgMin = axisData.LowerAll,
                    OrgMax = (axisData.UpperAll),
                    CurMin = item.Minimum,
                    CurMax = item.Maximum,
                    Color = System.Drawing.Color.FromArgb((int)color.R, (int)color.G, (int)color.B),
                    AxisName = string.Format("{0} [{1}]", string.IsNullOrEmpty(axisName) ? "--" : axisName, axisUnit),
                    ChannelNames = channelNames
                };
                azcs.Add(azc);
            }

            // The using block disposes the form after ShowDialog returns; nothing is read back
            // from it here, so any change must happen through the PlotModel it was given.
            using (FormChannelPosAdjustment f = new FormChannelPosAdjustment())
            {
                f.Model = this.PlotModel;
                f.AxisZoomControls = azcs;
                f.ShowDialog();
            }


        }

        /// <summary>
        /// Unlike ChangeColor, restyles every series of the four handled types, so each one's
        /// channel id must be present in ChannelDictionary or the indexer throws.
        /// </summary>
        public void ChannnelBold()
        {
            LayoutMeta.WaveObject displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            // チャンネルの数だけ作成
            foreach (Series series in this.PlotModel.Series)
            {
                if (series is LineSeries)
                {
                    // 折れ線グラフ
                    LineSeries serie = series as LineSeries;
                    var id = PlotUtility.GetChannelId(serie);
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.Color = displaySetting.ChannelData.ChannelDictionary[id].MetaInfo.ChannelColor.GetColor();
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.Color;
                        }
                    }
                }
                else if (series is StairStepSeries)
                {
                    // 折れ線グラフ
                    StairStepSeries serie = series as StairStepSeries;
                    var id = PlotUtility.GetChannelId(serie);
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.Color = displaySetting.ChannelData.ChannelDictionary[id].MetaInfo.ChannelColor.GetColor();
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.Color;
                        }
                    }
                }
                else if (series is MinMaxBarSeries)
                {
                    // パルス波形のグラフ
                    MinMaxBarSeries serie = series as MinMaxBarSeries;
                    var id = PlotUtility.GetChannelId(serie);
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.FillColor = serie.StrokeColor = displaySetting.ChannelData.ChannelDictionary[id].MetaInfo.ChannelColor.GetColor();
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            // For bars in bold, the bold colour becomes fill, stroke and selection
                            // colour together, so the focused bar series is repainted in it rather
                            // than only drawn with it while selected.
                            this.PlotModel.SelectionColor = serie.FillColor = serie.StrokeColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.FillColor;
                        }
                    }

                }
                else if (series is AreaSeries)
                {
                    // 波形計測値のグラフ
                    AreaSeries serie = series as AreaSeries;
                    var id = PlotUtility.GetChannelId(serie);
                    serie.StrokeThickness = displaySetting.ChannelData.LineWidth;
                    serie.Color = displaySetting.ChannelData.ChannelDictionary[id].MetaInfo.ChannelColor.GetColor();
                    serie.Unselect();

                    if (id == displaySetting.ChannelData.FocusChannel)
                    {
                        serie.Select();
                        if (displaySetting.ChannelData.Bold)
                        {
                            serie.StrokeThickness = GetBoldWidth(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldWidth);
                            this.PlotModel.SelectionColor = GetBoldColor(displaySetting.ChannelData.SpecificationMethod, displaySetting.ChannelData.BoldColor);
                        }
                        else
                        {
                            this.PlotModel.SelectionColor = serie.Color;
                        }
                    }

                }
            }

            // Runs after all series are styled so the axis title matches the focus channel.
            this.SetFocusTitle();
        }

        public void SetFocusTitle()
        {
            LayoutMeta.WaveObject displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];
            // Nothing changes when the focus channel has no axis or that axis is hidden.
            OxyPlot.Axes.Axis axis = this.AxisDataManagerY.GetAxisByChannelId(displaySetting.ChannelData.FocusChannel);

            if (axis != null && axis.IsAxisVisible)
            {
                AxisDataY axisData = this.AxisDataManagerY.GetAxisDataByAxisKey(axis.Key);
                if (axisData == null) return;

                var meta = displaySetting.ChannelData.ChannelDictionary[displaySetting.ChannelData.FocusChannel];

                if (displaySetting.DisplaySet.ValueAxis.Title.Display)
                {
                    // 単位と軸名（属性名）を書く
                    string unitString = axisData.UnitPrefix + axisData.Unit;
                    // The title is the axis name with its unit in brackets, e.g. name "Voltage",
                    // prefix "m", unit "V" gives "Voltage [mV]"; with an empty prefix and unit
                    // only the name is shown.
                    if (string.IsNullOrEmpty(unitString))
                    {
                        axis.Title = axisData.Name;
                    }
                    else
                    {
                        axis.Title = string.Format("{0} [{1}]", axisData.Name, unitString);
                    }
                }
                else
                {
                    axis.Title = string.Empty;
                }


                // The axis is hidden after its title has been set; later calls then find it
                // invisible and skip the update.
                if (!displaySetting.DisplaySet.ValueAxis.Display)
                {
                    // 「軸非表示」
                    axis.IsAxisVisible = false;
                }

                // Repaints only; series data is not refreshed.
                this.PlotModel.InvalidatePlot(false);
            }
        }


        /// <summary>
        /// After the axes were reset: the cursors are put back on the plot from the layout and the
        /// plot is redrawn.
        /// </summary>
        private void ResetTraceCursor(PlotRangeData plotRangeData)
        {
            this.SetTraceCursor(true);
        }

        /// <summary>
        /// Clears every annotation on the plot, not only the cursors, and re-adds only the cursors
        /// the layout marks as shown; A and B, and the horizontal A and B, are always added in
        /// pairs.
        /// </summary>
        public void SetTraceCursor(bool redraw = false)
        {

            var viewMode = WaveViewerModel.GetInstance();
            var settingData = viewMode.LayoutMeta.Wave[this.waveNo];

            this.PlotModel.Annotations.Clear();

            // Must run before the adds, because they fetch cursor objects from axisCursor by
            // CursorMode index.
            this.SetTraceCursorArray();

            if (settingData.DisplaySet.Cursor.TraceCursor.Display)
            {
                this.PlotModel.Annotations.Add(this.axisCursor[(int)Constant.CursorMode.TraceCursor]);
            }
            if (settingData.DisplaySet.Cursor.ABCursor.Display)
            {
                this.PlotModel.Annotations.Add(this.axisCursor[(int)Constant.CursorMode.ACursor]);
                this.PlotModel.Annotations.Add(this.axisCursor[(int)Constant.CursorMode.BCursor]);
            }
            if (settingData.DisplaySet.Cursor.HorizontalABCursor.Display)
            {
                this.PlotModel.Annotations.Add(this.axisCursor[(int)Constant.CursorMode.HorizontalACursor]);
                this.PlotModel.Annotations.Add(this.axisCursor[(int)Constant.CursorMode.HorizontalBCursor]);
            }

            // With the default of false the caller is left to repaint, which lets several changes
            // share one redraw.
            if (redraw)
            {
                this.PlotModel.InvalidatePlot(false);

            }
            return;

        }

        /// <summary>
        /// デフォルトカーソルの選択
        /// </summary>
        /// <param name="cursorMode"></param>
        public void SelectDefaultCursor(Constant.CursorMode cursorMode)
        {
            // 　カーソルの切り替え
            var exp = WaveViewerModel.GetInstance();
            var settingData = exp.LayoutMeta.Wave[this.waveNo];
            // The chosen mode is kept both in this field and, as an int, in the layout, so it is
            // stored with the layout as well as used here.
            defautCursorMode = cursorMode;

            settingData.CursorData.SelectCursor = (int)cursorMode;

            var axisMode = exp.GetAbsoluteX(waveNo);
            var value = exp.GetCursorValue(waveNo, cursorMode, axisMode, string.Empty);

            if (axisMode == Constant.AxisMode.Time)
            {
                // 時間モードの場合、カーソルが移動していない場合があるので、TraceCursorから移す
                // AとBの値は移動可能な値でないと信用しない
                if ((cursorMode == Constant.CursorMode.ACursor) || (cursorMode == Constant.CursorMode.BCursor))
                {
                    // In time mode an A or B value of exactly 0 counts as a cursor never placed:
                    // it is moved to the trace cursor position and saved against the focus
                    // channel, e.g. with the trace cursor at x = T, A becomes T.
                    if (value == 0)
                    {
                        value = exp.GetCursorValue(waveNo, Constant.CursorMode.TraceCursor, axisMode, string.Empty);
                        this.axisCursor[(int)cursorMode].X = value;
                        exp.SetCursorValue(this.waveNo, cursorMode, axisMode, settingData.ChannelData.FocusChannel, value);

                        // カーソルが0から移動可能な場合のみ再描画を実施します
                        this.PlotModel?.InvalidatePlot(false);
                    }
                }

            }

            // The cursor-move event is raised every time, carrying the focus channel, the selected
            // mode and the value after any copy from the trace cursor.
            this.OnWaveEvent(new WaveEventArgs()
            {
                Mode = WaveEventArgs.PROCESS_MODE.CURSOR_MOVE,
                Tag = new Dictionary<string, object>
                {
                    {
                        "id",settingData.ChannelData.FocusChannel
                    },
                    {
                        "cursor",defautCursorMode
                    },
                    {
                        "value",value
                    }

                }
            });
        }


        /// <summary>
        /// keyValues must hold "id" and "event"; the cast of "id" and the dictionary indexer throw
        /// if they are missing. The event is turned into an x position with the current axis mode
        /// and zero reference, and the view is panned to it.
        /// </summary>
        public void EventCursorMove(Dictionary<string, object> keyValues)
        {
            // 実験データ
            WaveViewerModel exp = WaveViewerModel.GetInstance();

            // 横軸
            var xAxis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            var channelID = (string)keyValues["id"];

            EventBase eventBase = keyValues["event"] as EventBase;
            this.CursorPanning(exp.GetEventPosition(exp.GetAbsoluteX(this.WaveNo),eventBase, exp.GetTimeRelativeZeroPos(this.WaveNo)));

        }
        /// <summary>
        /// Pans only when pos lies outside the visible range, then centres the view on it. With a
        /// view of 10 to 20 and pos 30, half the width is 5, pos becomes 25, and panning by the
        /// screen distance from 25 to 10 moves the view to 25 to 35, centred on 30.
        /// </summary>
        public void CursorPanning(double pos)
        {
            // 実験データ
            var exp = WaveViewerModel.GetInstance();

            var xAxis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            {
                // A position already inside the view leaves the axis untouched, so moving a cursor
                // within the view never scrolls it.
                if (pos < xAxis.ActualMinimum || pos > xAxis.ActualMaximum)
                {
                    var offsetAxis = (xAxis.ActualMaximum - xAxis.ActualMinimum) / 2;
                    pos = pos - offsetAxis;
                    // Pan expects a screen distance, so the shift in data units is converted
                    // through Transform on both ends.
                    var scale = xAxis.Transform(xAxis.ActualMinimum) - xAxis.Transform(pos);
                    xAxis.Pan(scale);
                }

            }
        }

        /// <summary>
        /// Opens a comment dialog for the event in keyValues, prefilled with its position text and
        /// interval, and writes the comment back to the event only when the dialog ends with OK.
        /// </summary>
        public void CommentEditEvent(Dictionary<string, object> keyValues)
        {
            // 実験データ
            WaveViewerModel exp = WaveViewerModel.GetInstance();

            var channelID = (string)keyValues["id"];

            EventBase eventBase = keyValues["event"] as EventBase;

            // コメントの編集
            using (FormAnyEventEdit f = new FormAnyEventEdit())
            {
                // The two branches fill the same fields; only non-pulse events get the
                // analysis-event title, while pulse events keep the form's own title.
                if (eventBase.TypeEvent == EventType.PulseEvent)
                {

                    var pos = exp.GetEventPosition(exp.GetAbsoluteX(this.waveNo), eventBase, exp.GetTimeRelativeZeroPos(this.waveNo));

                    f.Mode = Model.WaveViewerModel.GetInstance().GetAbsoluteX(this.waveNo);

                    var interval = exp.GetEventInterval(eventBase);

                    f.ModeText = this.GetCurrentValueString(pos, interval);

                    f.Comment = eventBase.Comment;
                }
                else
                {
                    var pos = exp.GetEventPosition(exp.GetAbsoluteX(this.waveNo), eventBase, exp.GetTimeRelativeZeroPos(this.waveNo));
                    f.Text = Resources.TS_TXT_TITLE_EDIT_ANALYSIS_EVENT;
                    f.Mode = Model.WaveViewerModel.GetInstance().GetAbsoluteX(this.waveNo);

                    var interval = exp.GetEventInterval(eventBase);
                    f.ModeText = this.GetCurrentValueString(pos, interval);
                    f.Comment = eventBase.Comment;

                }

                // Cancelling leaves the event's comment as it was.
                if (f.ShowDialog() == DialogResult.OK)
                {
                    eventBase.Comment = f.Comment;
                }
            }

        }

        /// <summary>
        /// 波形表示のコントロールからのイベントによる処理
        /// </summary>
        /// <param name="keyValues"></param>
        public void MoveCursorABEvent(Dictionary<string, object> keyValues)
        {
            // 表示設定情報
            LayoutMeta.WaveObject displaySetting = WaveViewerModel.GetInstance().LayoutMeta.Wave[this.waveNo];

            // 実験データ
            WaveViewerModel exp = WaveViewerModel.GetInstance();

            // 横軸
            var xAxis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            // Yをとりだす
            var yAxis = this.AxisDataManagerY.GetAxisByChannelId(displaySetting.ChannelData.FocusChannel);

            // The channel and cursor come from the caller's dictionary; the cursor value must be a
            // boxed Constant.CursorMode or the cast throws.
            var channelID = (string)keyValues["id"];

            // カーソルの種別
            var cursor = (Constant.CursorMode)keyValues["cursor"];

            // When an event is supplied the cursor snaps to that event's position, and
            // EventCursorMove then pans to the same position.
            if (keyValues.ContainsKey("event"))
            {
                // Eventの位置に合わせ込むことにより処理が変わる
                EventBase eventBase = keyValues["event"] as EventBase;
                this.axisCursor[(int)cursor].X = exp.GetEventPosition(exp.GetAbsoluteX(this.waveNo), eventBase, exp.GetTimeRelativeZeroPos(this.waveNo));
                this.EventCursorMove(keyValues);
            }
            else
            {
                // Unboxing needs a boxed double exactly; a boxed int or float throws
                // InvalidCastException.
                this.axisCursor[(int)cursor].X = (double)keyValues["position"];

                // The view follows the cursor only when it has been moved outside the visible
                // range.
                this.CursorPanning(this.axisCursor[(int)cursor].X);

            }

            // 即時反映させるために一旦、ここで再描画させる
            this.PlotModel.InvalidatePlot(false);
        }
    }
}
