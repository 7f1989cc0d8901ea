/*
 * Handles mouse, keyboard and paint events for one waveform plot (the one at index waveNo). Mouse
 * down either grabs a line annotation within 2 pixels of the pointer or records whether the press
 * landed in the plot area or to its right. Mouse up then writes the new cursor or event position
 * into the shared WaveViewerModel singleton and raises WaveEvent notifications. While logging is
 * running, a double-click, the Escape key, clicks on the logging button area and manual cursor
 * moves switch between following the live data and a fixed view through the loggingNowUpdate flag.
 * The paint handler redraws events, flags, cursors, triggers and the plot edge in a fixed order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Drawing;

using OxyPlot;
using OxyPlot.WindowsForms;
using OxyPlot.Axes;
using OxyPlot.Annotations;
using OxyPlot.Series;

using BRILAVEL.GENNECT.One.Common.Utilities;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using System.Threading;
using System.Resources;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    /// <summary>
    /// 波形表示用ビューモデル
    /// </summary>
    public partial class WaveViewerPlotModel
    {
        #region プロット情報イベント処理

        /// <summary>
        /// マウスボタンを離した処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PlotModel_MouseUp(object sender, OxyMouseEventArgs e)
        {
            /// マウスボタンを押している（プロットエリア以外）場合
            mouseDown = false;

            /// マウスの離した位置情報
            mouseUpPos = e.Position;

            // traceCursor is set only by PlotModel_MouseDown when it grabs a line annotation, so
            // this branch commits a drag that started on an existing cursor or event line.
            if (traceCursor != null)
            {
                var model = WaveViewerModel.GetInstance();
                var param = model.LayoutMeta.Wave[waveNo];
                /// カーソル変えて
                PlotModel.PlotView.SetCursorType(CursorType.Default);
                //　選択している要素が存在するならば
                var tag = traceCursor.Tag as Dictionary<string, object>;


                /// カーソルの削除
                var cursor = PlotModel.Annotations.FirstOrDefault(x => x.Tag == null);
                // The only annotation with a null Tag is the copy that LineAnnotationClone made at
                // the line's starting position when the drag began, so removing it leaves just the
                // moved line.
                if (cursor != null)
                {
                    PlotModel.Annotations.Remove(cursor);
                    /// カーソル移動で再生成したカーソルを消した場合に表示がちらつかないように、プロットの再描画している
                    PlotModel.InvalidatePlot(false);
                }

                /// ツールチップの非表示
                PlotModel.PlotView.HideTracker();

                // The grabbed line's Tag dictionary must hold a "CursorMode" entry; that value
                // chooses between moving an arbitrary event, moving an analysis event, or moving
                // an ordinary cursor.
                var checkCursorMode = (CursorMode)tag["CursorMode"];
                /// レコード移動のカーソルの場合
                if (checkCursorMode == CursorMode.ArbitralEvent)
                {
                    var eventDataArray = model.AnyEvent[waveNo][(int)model.GetEventAxisType(waveNo)];
                    // The event is located by an exact double comparison between its Time and the
                    // "position" value stored in the tag, so it is found only if that value was
                    // copied from the event's Time unchanged.
                    var index = eventDataArray.FindIndex(x => x.Time == (double)tag["position"]);
                    if (index >= 0)
                    {
                        // The event object is updated in place inside the model's list, so the
                        // ARBITRAL_EDIT handler receives an event that already has its new time.
                        eventDataArray[index].Time = traceCursor.X;

                        OnWaveEvent(new WaveEventArgs
                        {
                            Mode = WaveEventArgs.PROCESS_MODE.ARBITRAL_EDIT,
                            Tag = new Dictionary<string, object>
                            {
                                { "event" ,eventDataArray[index] }
                            }
                        });
                    }

                }
                else if (checkCursorMode == CursorMode.AnalysisEvent)
                {
                    /// レコード移動のカーソルの場合
                    if (tag["event"] is AnalysisEvent)
                    {
                        var ae = tag["event"] as AnalysisEvent;
                        // The X value at release is turned into a sample index for the event's own
                        // channel, and only DataIndex is stored on the event; no WaveEvent is
                        // raised on this path.
                        long index = model.GetAxisXIndex(waveNo, ae.ChannelId, traceCursor.X);
                        ae.DataIndex = index;
                    }
                }
                else
                {
                    /// カーソル情報の更新
                    model.SetCursorValue(
                        waveNo,
                        checkCursorMode,
                        model.GetAbsoluteX(waveNo),
                        param.ChannelData.FocusChannel,
                        (traceCursor.Type == LineAnnotationType.Vertical) ?
                            traceCursor.X :
                            traceCursor.Y
                    );



                    // The model has just stored X for a vertical line or Y for a horizontal line,
                    // as the cursor value of the focus channel. The CURSOR_MOVE event then reports
                    // that same value, so a listener and the model agree. Example: dragging a
                    // vertical Cursor1 to X = 2.5 stores 2.5 and sends value 2.5 with cursor
                    // Cursor1.
                    switch (traceCursor.Type)
                    {
                        // 縦カーソルが移動した場合
                        case LineAnnotationType.Vertical:
                            {
                                OnWaveEvent(new WaveEventArgs
                                {
                                    Mode = WaveEventArgs.PROCESS_MODE.CURSOR_MOVE,
                                    Tag = new Dictionary<string, object>
                                    {
                                        { "id",  model.LayoutMeta.Wave[waveNo].ChannelData.FocusChannel},
                                        { "cursor" , checkCursorMode},
                                        { "value" , traceCursor.X },
                                    }
                                });
                            }
                            break;
                        // 横ラインが移動した場合
                        case LineAnnotationType.Horizontal:
                            {
                                OnWaveEvent(new WaveEventArgs
                                {
                                    Mode = WaveEventArgs.PROCESS_MODE.CURSOR_MOVE,
                                    Tag = new Dictionary<string, object>
                                    {
                                        { "id",  model.LayoutMeta.Wave[waveNo].ChannelData.FocusChannel},
                                        { "cursor" , checkCursorMode},
                                        { "value" , traceCursor.Y },
                                    }
                                });
                            }
                            break;
                    }

                }
            }

            /// 横カーソルの移動
            if (isHorizontalCursorArea && IsMatchScreenPoint(mouseDownPos, mouseUpPos, 1))
            {
                // Click in the plot area: this runs only when the press and release points match
                // within a tolerance of 1, so a drag in the plot area is not treated as a cursor
                // placement. The default cursor then jumps to the clicked X.
                var model = WaveViewerModel.GetInstance();
                var focus_id = model.LayoutMeta.Wave[waveNo].ChannelData.FocusChannel;
                var activeAxisX = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
                var activeAxisY = AxisDataManagerY.GetAxisByChannelId(focus_id);
                // Every annotation's Tag is read as a dictionary with a "CursorMode" key; the
                // first one whose mode equals defautCursorMode is the cursor that will move.
                var activeCursor = (LineAnnotation)PlotModel.Annotations.FirstOrDefault(x => (CursorMode)((x.Tag as Dictionary<string, object>)["CursorMode"]) == defautCursorMode);
                /// カーソルがあるならば
                if (activeCursor != null)
                {
                    if (activeAxisX == null || activeAxisY == null)
                        return;

                    // The screen X is mapped back to a data value on the horizontal axis; an
                    // infinite result stops the move without changing the cursor.
                    var inv_x = activeAxisX.InverseTransform(e.Position.X);

                    if (Double.IsInfinity(inv_x))
                        return;

                    var ch = model.ChannelRepositorys.Channels.FirstOrDefault(x => x.Meta._Id == focus_id);

                    if (ch == null)
                        return;

                    // A manual cursor placement during logging turns off live following
                    // (loggingNowUpdate = false) and tells listeners to switch the view mode.
                    if (CommandArg.GetInstance().CommandMode == CommandMode.LoggingNow)
                    {
                        loggingNowUpdate = false;
                        this.OnWaveEvent(new WaveEventArgs
                        {
                            Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE,
                            Tag = loggingNowUpdate
                        });
                    }

                    // The raw axis value is passed through the model's adjustment for this
                    // channel, absolute-X setting and relative zero position before it is stored.
                    // The stored value and the CURSOR_MOVE value are the adjusted one, not the raw
                    // click position.
                    inv_x = model.GetAdjustAxis(model.GetAbsoluteX(waveNo), ch, inv_x, model.GetTimeRelativeZeroPos(waveNo));
                    /// カーソルの値を記憶しておく
                    model.SetCursorValue(waveNo, defautCursorMode, model.GetAbsoluteX(waveNo), focus_id, inv_x);

                    // Y comes from the focus channel's own vertical axis, so the annotation point
                    // lands on the clicked height in that channel's scale.
                    var inv_y = activeAxisY.InverseTransform(e.Position.Y);
                    var newPoint = new DataPoint(inv_x, inv_y);
                    activeCursor.X = newPoint.X;
                    activeCursor.Y = newPoint.Y;
                    OnWaveEvent(new WaveEventArgs
                    {
                        Mode = WaveEventArgs.PROCESS_MODE.CURSOR_MOVE,
                        Tag = new Dictionary<string, object>
                        {
                            { "id",  focus_id },
                            { "cursor" , defautCursorMode},
                            { "value" , inv_x },
                        }
                    });

                    // InvalidatePlot(false) redraws without refreshing series data, which is
                    // enough because only an annotation moved.
                    PlotModel.PlotView.InvalidatePlot(false);
                }
            }
            /// 縦カーソルの移動
            if (isVertivalCursorArea && IsMatchScreenPoint(mouseDownPos, mouseUpPos, 1))
            {
                // Click to the right of the plot area (same press/release match as above): this
                // moves a horizontal line on the focus channel's Y axis instead of a vertical
                // cursor.
                var model = WaveViewerModel.GetInstance();
                var focus_id = model.LayoutMeta.Wave[waveNo].ChannelData.FocusChannel;
                var activeAxisX = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
                var activeAxisY = AxisDataManagerY.GetAxisByChannelId(focus_id);

                if (activeAxisX == null || activeAxisY == null)
                    return;

                /// 選んだカーソルモード
                var selectCursor = CursorMode.None;
                // Only Cursor1 and Cursor2 have a partner line here: Cursor1 maps to Cursor3 and
                // Cursor2 maps to Cursor4. Any other default mode leaves selectCursor as None, and
                // nothing moves.
                switch (defautCursorMode)
                {
                    case CursorMode.Cursor1:/// 縦カーソル1の場合は横カーソル3を移動
                        selectCursor = CursorMode.Cursor3;
                        break;
                    case CursorMode.Cursor2:/// 縦カーソル2の場合は横カーソル4を移動
                        selectCursor = CursorMode.Cursor4;
                        break;
                }
                var activeCursor = (LineAnnotation)PlotModel.Annotations.FirstOrDefault(x => (CursorMode)((x.Tag as Dictionary<string, object>)["CursorMode"]) == selectCursor);
                /// カーソルがあるならば
                if (selectCursor != CursorMode.None && activeCursor != null)
                {
                    /// Y方向の軸を取得してみて上下カーソルの移動を判定する
                    var inv_x = activeAxisY.InverseTransform(e.Position.Y);

                    // inv_x here holds the Y-axis value of the click, not an X value. It is stored
                    // as the horizontal line's position without the adjustment used for vertical
                    // cursors.
                    if (CommandArg.GetInstance().CommandMode == CommandMode.LoggingNow)
                    {
                        loggingNowUpdate = false;
                        this.OnWaveEvent(new WaveEventArgs
                        {
                            Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE,
                            Tag = loggingNowUpdate
                        });
                    }

                    /// カーソルの値を記憶しておく
                    model.SetCursorValue(waveNo, selectCursor, model.GetAbsoluteX(waveNo), focus_id, inv_x);

                    // The annotation's X is taken from the click's screen X. For a horizontal line
                    // only Y affects where it is drawn.
                    var newPoint = new DataPoint(activeAxisX.InverseTransform(e.Position.X), inv_x);
                    activeCursor.X = newPoint.X;
                    activeCursor.Y = newPoint.Y;
                    OnWaveEvent(new WaveEventArgs
                    {
                        Mode = WaveEventArgs.PROCESS_MODE.CURSOR_MOVE,
                        Tag = new Dictionary<string, object>
                        {
                            { "id",  focus_id },
                            { "cursor" , selectCursor},
                            { "value" , inv_x },
                        }
                    });

                    PlotModel.PlotView.InvalidatePlot(false);
                }
            }

            /// 情報を破棄する
            moveEventItem = null;
            // Both drag fields are cleared here. PlotModel_MouseDown refuses to start a new grab
            // while traceCursor is still set.
            traceCursor = null;
        }
        /// <summary>
        /// マウスボタンを押した処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PlotModel_MouseDown(object sender, OxyMouseDownEventArgs e)
        {
            // The press position is compared with the release position in PlotModel_MouseUp to
            // tell a click from a drag.
            mouseDownPos = e.Position;

            // The area flags are cleared on every press, so a click-to-move in PlotModel_MouseUp
            // only acts on the press that directly came before it.
            isVertivalCursorArea = false;
            isHorizontalCursorArea = false;

            // A press that arrives while a line is still being dragged is ignored, so only one
            // line can be traced at a time.
            if (traceCursor != null)
                return;

            if (e.ChangedButton != OxyMouseButton.Left)
                return;

            // A double-click asks for the overall view. During logging it first turns live
            // following back on if it was off, so listeners get the mode switch before the view
            // change.
            if (e.ClickCount == 2)
            {
                if (CommandArg.GetInstance().CommandMode == CommandMode.LoggingNow)
                {
                    if (!loggingNowUpdate)
                    {
                        loggingNowUpdate = true;
                        this.OnWaveEvent(new WaveEventArgs
                        {
                            Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE,
                            Tag = loggingNowUpdate
                        });
                    }
                }

                this.OnWaveEvent(new WaveEventArgs
                {
                    Mode = WaveEventArgs.PROCESS_MODE.OVERALL_VIEW
                });

                return;
            }
            // The logging button area only counts while the program runs in LoggingNow mode. A
            // click there resumes live following and rebuilds the X axis.
            var loggingNow = loggingNowRect.Contains(e.Position.X, e.Position.Y) && CommandArg.GetInstance().CommandMode == CommandMode.LoggingNow;
            if (loggingNow)
            {
                /// カーソル変えて
                PlotModel.PlotView.SetCursorType(CursorType.Default);
                loggingNowUpdate = true;
                this.OnWaveEvent(new WaveEventArgs
                {
                    Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE,
                    Tag = loggingNowUpdate
                });

                // With axis change type Reset the whole plot is reset; otherwise only the X axis
                // is moved to follow the logged data.
                if (axisChangeTypes == AxisChangeTypes.Reset)
                {
                    ResetPlot(true);
                }
                else
                {
                    LoggingUpdateAxisX(false);
                }

                OnUpdateAxisX(new EventArgs());
                // The button rectangle is reset to an empty OxyRect after use.
                loggingNowRect = new OxyRect();
                return;
            }

            var model = WaveViewerModel.GetInstance();
            var param = model.LayoutMeta.Wave[waveNo];

            
            /// 軸の情報を取得
            var axis_x = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
            // The Y axis used for hit-testing horizontal lines is the focus channel's axis. If it
            // is missing, horizontal lines cannot be grabbed, but vertical ones still can.
            var axis_y = AxisDataManagerY.GetAxisByChannelId(param.ChannelData.FocusChannel);


            /// 移動中の場合
            if (moveEventItem != null)
            {
                // While an event item is being moved, the press only marks the mouse as down and
                // shows the horizontal resize cursor; no annotation is grabbed.
                mouseDown = true;
                PlotModel.PlotView.SetCursorType(CursorType.ZoomHorizontal);
                e.Handled = true;
                return;
            }

            /// マウスがあるアノテーションが移動する
            foreach (var content in PlotModel.Annotations)
            {
                // Only line annotations can be dragged. Annotations are checked in collection
                // order, and the first line within reach wins.
                var ann = content as LineAnnotation;
                if (ann == null) continue;


                /// 縦ライン
                if (ann.Type == LineAnnotationType.Vertical)
                {
                    
                    // A vertical line is in reach when its screen X is within 2 pixels of the
                    // pointer. Example: a line drawn at pixel 300 is hit by presses at X = 298
                    // through 302.
                    if (Math.Abs(e.Position.X - axis_x.Transform(ann.X)) > 2)
                        continue;

                    
                    /// 水平移動してみよう
                    /// カーソルを変えて
                    PlotModel.PlotView.SetCursorType(CursorType.ZoomHorizontal);
                    mouseDown = true;
                    traceCursor = ann;
                    // (-1, -1) is placed in oldPos as the start value for the new drag.
                    oldPos = new ScreenPoint(-1, -1);
                    // A copy with a null Tag stays at the line's starting position while the real
                    // line is dragged. PlotModel_MouseUp finds and removes it by that null Tag.
                    var cursor = LineAnnotationClone(ann);
                    PlotModel.Annotations.Add(cursor);
                    // EnsureAxes binds the new copy to axes right away, because it was added after
                    // the plot last resolved its annotations. Its axis keys are not copied from
                    // the original.
                    cursor.EnsureAxes();
                    e.Handled = true;
                    break;
                }
                else if(axis_y != null)
                {
                    /// 横ライン
                    if (Math.Abs(e.Position.Y - axis_y.Transform(ann.Y)) <= 2)
                    {
                        /// 垂直移動してみよう
                        /// カーソルを変えて
                        PlotModel.PlotView.SetCursorType(CursorType.ZoomVertical);
                        mouseDown = true;
                        traceCursor = ann;
                        oldPos = new ScreenPoint(-1, -1);
                        var cursor = LineAnnotationClone(ann);
                        PlotModel.Annotations.Add(cursor);
                        cursor.EnsureAxes();
                        e.Handled = true;
                        break;
                    }
                }
            }

            // If no line was grabbed, the press position decides what a following click will do in
            // PlotModel_MouseUp.
            if (!e.Handled)
            {
                /// プロット領域内
                if (e.Position.Y < PlotModel.PlotArea.Bottom && e.Position.X <= PlotModel.PlotArea.Right && e.Position.X > PlotModel.PlotArea.Left)
                {
                    // For the plot area, only the bottom edge limits Y, so a press above the plot
                    // area but between its left and right edges also counts as a horizontal-cursor
                    // click.
                    isVertivalCursorArea = false;
                    isHorizontalCursorArea = true;

                }
                /// プロット領域の右側
                else if (e.Position.X > PlotModel.PlotArea.Right && e.Position.Y >= PlotModel.PlotArea.Top && e.Position.Y < PlotModel.PlotArea.Bottom)
                {
                    // To the right of the plot area, the press must lie between its top and bottom
                    // edges to count as a vertical-area click.
                    isVertivalCursorArea = true;
                    isHorizontalCursorArea = false;
                }
                   
            }
        }

        /// <summary>
        /// Escape does the same as a double-click in the plot: during logging it turns live
        /// following back on if it was off, and then it requests the overall view.
        /// </summary>
        private void PlotModel_KeyDown(object sender, OxyKeyEventArgs e)
        {
            if (e.Key == OxyKey.Escape)
            {
                if (CommandArg.GetInstance().CommandMode == CommandMode.LoggingNow)
                {
                    if (!loggingNowUpdate)
                    {
                        loggingNowUpdate = true;
                        this.OnWaveEvent(new WaveEventArgs
                        {
                            Mode = WaveEventArgs.PROCESS_MODE.LOGGING_SWITCH_VIEW_MODE,
                            Tag = loggingNowUpdate
                        });
                    }
                }
                this.OnWaveEvent(new WaveEventArgs
                {
                    Mode = WaveEventArgs.PROCESS_MODE.OVERALL_VIEW,
                });
            }
        }


        /// <summary>
        /// ラインアノテーションの複製
        /// </summary>
        /// <param name="lineAnnotation"></param>
        /// <returns></returns>
        private LineAnnotation LineAnnotationClone(LineAnnotation lineAnnotation)
        {
            // Only the type, the look and the position are copied. The null Tag marks the copy so
            // it can be told apart from the real cursors, whose Tags are dictionaries.
            var result = new LineAnnotation();
            result.Tag = null;
            result.Type = lineAnnotation.Type;
            result.Color = lineAnnotation.Color;
            result.StrokeThickness = lineAnnotation.StrokeThickness;
            result.LineStyle = lineAnnotation.LineStyle;
            result.X = lineAnnotation.X;
            result.Y = lineAnnotation.Y;
            return result;
        }

        /// <summary>
        /// 横カーソルの設定
        /// </summary>
        /// <param name="param"></param>
        /// <param name="axis_y"></param>
        private void SetHorizontalCursor(LayoutMeta.WaveObject param, Axis axis_y)
        {
            // axisCursor entries 3 and 4 are the two horizontal lines, so the collection must hold
            // at least five entries whenever it is not empty.
            if (axisCursor.Count != 0)
            {
                // Both horizontal lines are moved onto the given Y axis even when no channel is
                // found for it. In that case they keep their previous Y values.
                var ann = axisCursor[3];
                ann.YAxisKey = axis_y.Key;

                var ids = AxisDataManagerY.GetChannelIdsByAxisKey(axis_y.Key);
                if (ids != null && ids.Count > 0)
                {
                    // When several channels share the axis, the horizontal cursor values of the
                    // first channel id returned for that axis key are used.
                    ann.Y = param.ChannelData.ChannelDictionary[ids[0]].HorizontalCursor[0];
                }

                ann = axisCursor[4];
                ann.YAxisKey = axis_y.Key;
                if (ids != null && ids.Count > 0)
                {
                    ann.Y = param.ChannelData.ChannelDictionary[ids[0]].HorizontalCursor[1];
                }
            }
        }
        /// <summary>
        /// グラフ描画直前のイベント報せる
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PlotModel_Updated(object sender, EventArgs e)
        {
            // The lock only covers starting the task. The task body runs outside it after a 100 ms
            // pause, reads the current axes, and returns when either one is missing.
            lock (this)
            {
                Task.Factory.StartNew(() =>
                {
                    var param = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];
                    Thread.Sleep(100);

                    var activeAxisX = PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());
                    var activeAxisY = AxisDataManagerY.GetAxisByChannelId(param.ChannelData.FocusChannel);
                    if (activeAxisX == null || activeAxisY == null) return;
                });
            }
        }


        /// <summary>
        /// トレース用テキストへの値へをセットする
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private string GetTrackValue(double value)
        {
            // The focus channel must exist in the channel repository, because First throws when
            // there is no match.
            var param = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];
            /// 対象となっているチャネルの取得
            var ch = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.First(x => x.Meta._Id == param.ChannelData.FocusChannel);

            var result = new List<string>();
            var strResult = string.Empty;

            if (param.DisplaySet.Cursor.ModelName)
                result.Add(ch.Meta._Instrument._Model);

            if (param.DisplaySet.Cursor.ChannelName)
                result.Add(param.ChannelData.ChannelDictionary[param.ChannelData.FocusChannel].MetaInfo.ChannelName);

            if (param.DisplaySet.Cursor.CursorValue)
                result.Add(WaveViewerModel.GetInstance().GetAxisYValue(waveNo, param.ChannelData.FocusChannel, value, true));

            // The enabled parts are joined with CommonUtility.CrLfStr. A separator goes in only
            // when text has already been built, so an empty first part adds no blank line.
            // Example: model name and cursor value on, channel name off, gives two lines: the
            // instrument model, then the formatted Y value.
            foreach (var str in result)
            {
                if (!string.IsNullOrEmpty(strResult))
                    strResult += CommonUtility.CrLfStr;

                strResult += str;
            }

            return strResult;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        private string GetTitle(string id)
        {
            // Builds an axis title for channel id from the instrument name, channel name and unit,
            // each included only if its display setting is on, and joined with "/".
            var result = string.Empty;
            var param = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];
            var ch = WaveViewerModel.GetInstance().ChannelRepositorys.Channels.FirstOrDefault(x => x.Meta._Id == id);

            // An unknown channel id gives an empty string. This is the one case where the result
            // can be empty.
            if (ch == null) return result;

            /// 軸のタイトルを設定する（型式）,(ユニット)
            if (param.DisplaySet.General.UsageGuideModel)
                result = ch.Meta._Instrument._Name;

            /// 軸のタイトルを設定する（チャネル）
            if (param.DisplaySet.General.UsageGuideChannel)
            {
                // A "/" goes in only after text already present. Example: channel name and unit
                // on, model off, gives "name/unit" with no leading slash.
                if (result != string.Empty)
                    result += "/";
                result += param.ChannelData.ChannelDictionary[id].MetaInfo.ChannelName;
            }

            /// 軸のタイトルを設定する（単位）
            if (param.DisplaySet.General.UsageGuideUnit)
            {
                if (result != string.Empty) result += "/";
                result += param.ChannelData.ChannelDictionary[id].MetaInfo.Unit;
            }

            /// 何も表示されていない場合はここにいれる
            if (string.IsNullOrEmpty(result)) result += " ";

            // When every part is off or empty, a single space is returned instead of an empty
            // string.
            return result;
        }

        /// <summary>
        /// A stored font size of 0 means "not set", so the plot's default font size is used.
        /// </summary>
        private double GetFontSize(double font_size)
        {
            if (font_size == 0)
                return PlotModel.DefaultFontSize;

            return font_size;
        }

        /// <summary>
        /// Maps the stored tick setting to an OxyPlot style: 0 is Outside, 1 is Inside, 2 is
        /// Crossing.
        /// </summary>
        private TickStyle GetTickStyle(int mode)
        {
            switch (mode)
            {
                case 0:
                    /// 外を向く
                    return TickStyle.Outside;
                case 1:
                    /// 内を向く
                    return TickStyle.Inside;
                case 2:
                    /// 軸をまたぐ
                    return TickStyle.Crossing;
            }
            // Any other value also falls back to Outside.
            return TickStyle.Outside;
        }


        #region プロットを描くイベント
        private void PlotModel_PlotPaintEvent(object sender, WavePlotModel.PlotPaintEventArgs e)
        {
            var model = WaveViewerModel.GetInstance();
            var param = model.LayoutMeta.Wave[waveNo];
            // The tooltip, event and cursor lists are emptied at the start of every paint, so
            // entries from an earlier paint do not carry over.
            toolTipBox.Clear();
            eventItems.Clear();
            cursorItems.Clear();

            // Drawing order: arbitrary and analysis events (only when event display is on), then
            // the flag, which is skipped when the FlagCursor entry at the GetAbsoluteX index is
            // NaN, then the cursors, which are always drawn.
            if (param.DisplaySet.Event.Display)
            {
                /// 固定領域を描くよ
                RedrawArbitralEvent(e);
                RedrawAnalysisEvent(e);
            }
            /// フラグを描くよ
            if (!double.IsNaN(param.CursorData.FlagCursor[(int)model.GetAbsoluteX(waveNo)]))
                RedrawFlag(e);

            /// カーソルを描くよ
            RedrawCursor(e);

            // Trigger points are drawn only when their own display setting is on, separately from
            // the general event display switch.
            if (param.DisplaySet.Event.TriggerPoint.Display)
            {
                /// トリガポイントを描くよ
                RedrawTrigger(e);
            }

            // The logging arrow and the edge rectangle are drawn on every paint, with the edge
            // rectangle last.
            RedrawLoggingArrow(e);

            DrawEdgeRectangle(e);
        }
        #endregion
        #endregion



    }
}
