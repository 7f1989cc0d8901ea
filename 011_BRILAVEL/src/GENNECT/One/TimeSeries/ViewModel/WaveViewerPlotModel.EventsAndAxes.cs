/*
 * Runs the context-menu and display actions of one wave plot: adding, editing and deleting
 * arbitrary and analysis events, placing the flag cursor, re-binding series and cursor annotations
 * to Y axes, and restoring or zooming axis ranges. Each method fetches the WaveViewerModel
 * singleton and the layout entry at waveNo. Event lists and stored display areas live in that
 * model. This class changes the OxyPlot PlotModel and asks it to redraw. The add, edit and delete
 * actions use targetCursor and targetEventItem, which GetEventMenuMode copies from the cursor and
 * event under the pointer, so that call has to come first for them to act on the current item.
 * Event changes are reported through OnWaveEvent, with a PROCESS_MODE that names the kind of
 * change.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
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
using Axis = OxyPlot.Axes.Axis;
using LineSeries = OxyPlot.Series.LineSeries;
using Series = OxyPlot.Series.Series;
using WaveObject = BRILAVEL.GENNECT.One.TimeSeries.Model.LayoutMeta.WaveObject;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    public partial class WaveViewerPlotModel 
    {
        #region コンテキストメニュー用
        /// <summary>
        /// 削除対象カーソルEventを削除します
        /// </summary>
        /// <param name="keyValues"></param>
        public void DeleteCursorEvent(Dictionary<string, List<EventBase>> keyValues)
        {
            WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];

            WaveViewerModel model = WaveViewerModel.GetInstance();
            // Arbitrary events are stored per wave and then per event axis type, so only the
            // events of the axis type currently in use for this wave can be removed here.
            List<ArbitralEvent> anyEvents = model.AnyEvent[waveNo][(int)model.GetEventAxisType(waveNo)];

            foreach (KeyValuePair<string, List<EventBase>> keyValue in keyValues)
            {
                string channeld = keyValue.Key;
                List<EventBase> items = keyValue.Value;
                // An empty channel key marks arbitrary events; any other key names a channel whose
                // analysis events hold the items. Matching uses ==, and an item found in neither
                // list is skipped.
                if (channeld == string.Empty)
                {
                    foreach (EventBase item_event in items)
                    {
                        ArbitralEvent target = anyEvents.Find(x => x == item_event);
                        if (target != null)
                        {
                            anyEvents.Remove(target); ;
                        }
                    }
                }
                else
                {
                    // The channel key is used directly as an index, so it should be one that
                    // AnalysisEvents already holds.
                    List<EventBase> analysis = model.AnalysisEvents[channeld];
                    foreach (EventBase item_event in items)
                    {
                        EventBase target = analysis.Find(x => x == item_event);
                        if (target != null)
                        {
                            analysis.Remove(target);
                        }
                    }
                }
            }
            // A single redraw after all removals, whatever the number of keys processed.
            this.PlotModel.InvalidatePlot(false);
        }

        /// <summary>
        /// EventにFocusを設定する
        /// </summary>
        /// <param name="eventBase"></param>
        public void EventFocus(EventBase eventBase)
        {
            // The focused event is kept in a field so that later rendering can pick it out; the
            // redraw makes the change visible.
            this.selectEvent = eventBase;
            this.PlotModel.InvalidatePlot(false);
        }
        #endregion

        #region // GUI表示で使用

        /// <summary>
        /// FlagCursor位置を設定はInvalidateが走ります
        /// </summary>
        /// <param name="value"></param>
        public void SetFlag(double value)
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            // The flag is stored per X axis mode, with the mode cast to an index. Clearing a flag
            // that is already NaN returns early and skips the redraw.
            if (double.IsNaN(wave.CursorData.FlagCursor[(int)model.GetAbsoluteX(waveNo)]) && double.IsNaN(value)) { return; }

            // The value is saved before any panning, so the model holds the new position even when
            // the method returns early below.
            wave.CursorData.FlagCursor[(int)model.GetAbsoluteX(waveNo)] = value;
            if (!double.IsNaN(value))
            {
                var axis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

                // A flag outside the visible range moves the view instead of only redrawing, so
                // the flag stays on screen.
                if (value < axis.ActualMinimum || value > axis.ActualMaximum)
                {
                    // Worked example: visible range 0..10 and flag 25 give halfLength 5 and a
                    // target of 20, which becomes the new left edge. The view becomes 20..30 with
                    // the flag centred. A flag at 2 with view 10..20 gives a new view of -3..7.
                    double halfLength = (axis.ActualMaximum - axis.ActualMinimum) / 2.0;
                    value = value - halfLength;
                    // The shift is a distance in screen pixels, because Pan takes a screen delta.
                    // It is the pixel distance from the current minimum to the target left edge.
                    double delta = axis.Transform(axis.ActualMinimum) - axis.Transform(value);

                    // This path returns right after panning, so the InvalidatePlot call at the end
                    // is not reached.
                    axis.Pan(delta);
                    return;
                }
            }
            this.PlotModel.InvalidatePlot(false);
        }

        /// <summary>
        /// シリーズに紐づいているYAxisのKeyを再設定します
        /// </summary>
        public void UpdateSeriesYAxisKey()
        {
            // Each series whose Tag is a ChannelTimeSeriesExperiment with Meta set gets the Y axis
            // key that AxisDataManagerY holds for its channel id. Any other series is left as it
            // is.
            foreach (var series in this.PlotModel.Series)
            {

                if ((series.Tag as ChannelTimeSeriesExperiment) == null) { continue; }
                if ((series.Tag as ChannelTimeSeriesExperiment).Meta == null) { continue; }
                var id = (series.Tag as ChannelTimeSeriesExperiment).Meta._Id;
                // The key is assigned through a cast to each series type, so a series of a type
                // not listed here keeps its old key.
                if (series is LineSeries)
                {
                    (series as LineSeries).YAxisKey = this.AxisDataManagerY.GetAxisKeyByChannelId(id);
                    continue;
                }
                else if (series is StairStepSeries)
                {
                    (series as StairStepSeries).YAxisKey = this.AxisDataManagerY.GetAxisKeyByChannelId(id);
                    continue;
                }
                else if (series is MinMaxBarSeries)
                {
                    (series as MinMaxBarSeries).YAxisKey = this.AxisDataManagerY.GetAxisKeyByChannelId(id);
                    continue;
                }
                else if (series is AreaSeries)
                {
                    (series as AreaSeries).YAxisKey = this.AxisDataManagerY.GetAxisKeyByChannelId(id);
                    continue;
                }
            }
        }

        /// <summary>
        /// カーソルAnnotationに紐づいているYAxisのKeyを再設定します
        /// </summary>
        public void UpdateHorizontalCursorAnnotationYAxisKey()
        {
            foreach (var annotation in this.PlotModel.Annotations)
            {
                // Only line annotations whose Tag is a dictionary with a "CursorMode" entry count
                // as cursors. Other annotations are skipped.
                if (annotation is LineAnnotation)
                {
                    Dictionary<string, object> tag = annotation.Tag as Dictionary<string, object>;
                    if (tag == null) { continue; }
                    if (!tag.ContainsKey("CursorMode")) { continue; }
                    var wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];
                    var cursorMode = (CursorMode)tag["CursorMode"];
                    // Only the HF and VF cursor modes follow a Y axis. They are moved to the axis
                    // of the wave's focus channel.
                    if (cursorMode == CursorMode.HF || cursorMode == CursorMode.VF)
                    {
                        string key = this.AxisDataManagerY.GetAxisKeyByChannelId(wave.ChannelData.FocusChannel);

                        // Both a null and an empty key become null. OxyPlot then binds the
                        // annotation to its default vertical axis instead of looking up a key that
                        // does not exist.
                        if (string.IsNullOrEmpty(key))
                        {
                            (annotation as LineAnnotation).YAxisKey = null;
                        }
                        else
                        {
                            (annotation as LineAnnotation).YAxisKey = key;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 軸情報の初期化
        /// </summary>
        public void ResetAxis(bool isResetHorizontal, bool isResetVertcal, string excludeId = "")
        {

            WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];

            if (isResetHorizontal)
            {
                // Resetting returns every horizontal axis to its own Minimum/Maximum and drops any
                // pan or zoom.
                this.PlotModel.ResetAllHorizontalAxes();
            }
            else
            {
                // Otherwise the stored X range is applied only when it is ordered (start below
                // end). A reversed or equal pair leaves the axis as it is.
                if (wave.DisplayArea.AxisX[0] < wave.DisplayArea.AxisX[1])
                {
                    // Single throws unless the plot has exactly one horizontal axis.
                    var axis = this.PlotModel.Axes.Where(x => x.IsHorizontal()).Single();
                    if (axis != null)
                    {
                        axis.Minimum = wave.DisplayArea.AxisX[0];
                        axis.Maximum = wave.DisplayArea.AxisX[1];
                        // Reset clears the current view, so the Minimum and Maximum just set take
                        // effect instead of the previous zoom.
                        axis.Reset();
                    }
                }
            }

            if (isResetVertcal)
            {
                this.PlotModel.ResetAllVertialAxes();
            }
            else
            {
                // Stored Y ranges are applied only when the display area holds at least one Y
                // entry. Otherwise the vertical axes keep their present limits.
                if (wave.DisplayArea.AxisY.Count != 0)
                {
                    foreach (var axis in this.PlotModel.Axes)
                    {
                        if (axis.IsVertical())
                        {
                            // Only axes whose key AxisDataManagerY knows are set. GetDisplayArea
                            // returns {minimum, maximum}, and excludeId is passed through to it.
                            if (this.AxisDataManagerY.ContainsKey(axis.Key))
                            {
                                double[] value = this.AxisDataManagerY.GetDisplayArea(axis.Key, excludeId);
                                axis.Minimum = value[0];
                                axis.Maximum = value[1];
                                axis.Reset();
                            }
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// 全Y軸の仮想限界設定（波形スクロール・拡大・縮小用）
        /// </summary>
        public void UpdateAllVerticalAxis(string excludeId = "")
        {
            WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];
            // A missing wave, display area or Y list leaves the axes unchanged instead of
            // throwing.
            if (wave == null || wave.DisplayArea == null || wave.DisplayArea.AxisY == null) { return; }

            if (wave.DisplayArea.AxisY.Count != 0)
            {
                foreach (var axis in this.PlotModel.Axes)
                {
                    if (axis.IsVertical())
                    {
                        if (this.AxisDataManagerY.ContainsKey(axis.Key))
                        {
                            // Same per-key Y range as the non-reset branch of ResetAxis(bool,
                            // bool, string). Calling Reset after it drops any scroll or zoom on
                            // that axis.
                            double[] value = this.AxisDataManagerY.GetDisplayArea(axis.Key, excludeId);
                            axis.Minimum = value[0];
                            axis.Maximum = value[1];
                            axis.Reset();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 全X軸の仮想限界設定（波形スクロール・拡大・縮小用）
        /// </summary>
        public void UpdateAllHorizontalAxis()
        {
            WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];

            // A missing or empty stored X range leaves the horizontal axis unchanged.
            if (wave == null || wave.DisplayArea == null || wave.DisplayArea.AxisX == null || wave.DisplayArea.AxisX.Length < 1) { return; }

            // The range is applied only when start is below end, as in ResetAxis.
            if (wave.DisplayArea.AxisX[0] < wave.DisplayArea.AxisX[1])
            {
                var axis = this.PlotModel.Axes.Where(x => x.IsHorizontal()).Single();
                if (axis != null)
                {
                    //軸の範囲を設定する
                    axis.Minimum = wave.DisplayArea.AxisX[0];
                    axis.Maximum = wave.DisplayArea.AxisX[1];
                    axis.Reset();
                }

            }
        }


        /// <summary>
        /// 軸情報の初期化
        /// </summary>
        public void ResetAxis()
        {
            WaveObject wave = WaveViewerModel.GetInstance().LayoutMeta.Wave[waveNo];

            // The stored ranges are restored only when the X pair is ordered and at least one Y
            // entry exists. Otherwise every axis falls back to OxyPlot's own reset.
            if (wave.DisplayArea.AxisX[0] < wave.DisplayArea.AxisX[1] && wave.DisplayArea.AxisY.Count != 0)
            {
                var axis = this.PlotModel.Axes.Where(x => x.IsHorizontal()).Single();
                if (axis != null)
                {
                    axis.Minimum = wave.DisplayArea.AxisX[0];
                    axis.Maximum = wave.DisplayArea.AxisX[1];
                    axis.Reset();
                }

                foreach (var axesY in this.PlotModel.Axes)
                {
                    if (axesY.IsVertical())
                    {
                        if (this.AxisDataManagerY.ContainsKey(axesY.Key))
                        {
                            // No channel is excluded here, so each Y range comes from all the
                            // entries AxisDataManagerY holds for that key.
                            double[] value = this.AxisDataManagerY.GetDisplayArea(axesY.Key, string.Empty);
                            axesY.Minimum = value[0];
                            axesY.Maximum = value[1];
                            axesY.Reset();
                        }
                    }

                }

            }
            else
            {
                // Fallback when no usable stored range exists: every axis returns to its own
                // Minimum/Maximum.
                this.PlotModel.ResetAllAxes();
            }
        }


        /// <summary>
        /// any_eventコンテキストメニューの表示状態を更新します
        /// Key:CURSOR_ADD,Value:true|falseでMenu表示の状態を返却します
        /// Key:CURSOR_EDIT,Value:true|falseでMenu表示の状態を返却します
        /// Key:CURSOR_DEL,Value:true|falseでMenu表示の状態を返却します
        /// Key:CURSOR_DEL_ALL,Value:true|falseでMenu表示の状態を返却します
        /// </summary>
        /// <returns></returns>
        public Dictionary<AnyEventMode, bool> GetEventMenuMode()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            List<ArbitralEvent> anyEvents = model.AnyEvent[waveNo][(int)model.GetEventAxisType(waveNo)];
            // Defaults: adding is enabled, and edit and delete stay off until an event is found
            // under the pointer. Delete-all below is enabled when the list holds at least one
            // event.
            Dictionary<AnyEventMode, bool> mode = new Dictionary<AnyEventMode, bool>
            {
                { AnyEventMode.CURSOR_ADD,true },
                { AnyEventMode.CURSOR_EDIT,false },
                { AnyEventMode.CURSOR_DEL,false },
                { AnyEventMode.CURSOR_DEL_ALL,false }
            };
            //全削除メニュー
            mode[AnyEventMode.CURSOR_DEL_ALL] = anyEvents.Count != 0 ? true : false;

            // With arbitrary events hidden, add and delete-all are turned off. The early return
            // also leaves targetCursor and targetEventItem as they were.
            if (!wave.DisplaySet.Event.AnyEvent.Display)
            {
                mode[AnyEventMode.CURSOR_ADD] = false;
                mode[AnyEventMode.CURSOR_DEL_ALL] = false;
                return mode;
            }

            // Freezes what the pointer is over as the menu opens, so a later Add, Edit or Delete
            // acts on that item even if the pointer moves while the menu is open.
            this.targetCursor = this.moveCursor;
            this.targetEventItem = this.moveEventItem;

            // Edit and delete are offered only when the pointer was over an event item.
            if (this.moveEventItem != null)
            {
                mode[AnyEventMode.CURSOR_EDIT] = true;
                mode[AnyEventMode.CURSOR_DEL] = true;
            }
            return mode;
        }

        /// <summary>
        /// 任意EventのAdd
        /// </summary>
        public void AddAnyEvent()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];


            // By default the new event sits at the X value of the last pointer position.
            double pos = GetXAxisPos(this.oldPos);
            if (this.targetCursor != null)
            {
                Dictionary<string, object> dict = this.targetCursor.Tag as Dictionary<string, object>;
                var cursorMode = (CursorMode)dict["CursorMode"];
                // A cursor under the pointer that is not a PinPoint cursor moves the new event
                // onto that cursor's X. The Tag must be a dictionary with a "CursorMode" entry for
                // this cast.
                if (cursorMode != CursorMode.PinPoint)
                {
                    pos = this.targetCursor.X;
                }
            }

            // Equality is exact on double time. Two events whose positions differ by any tiny
            // amount are both kept.
            List<ArbitralEvent> anyEvents = model.AnyEvent[waveNo][(int)model.GetEventAxisType(waveNo)];
            // 既に同じ場所にあったら何もしない
            if (anyEvents.FindIndex(x => x.Time == pos) >= 0)
            {
                return;
            }

            ArbitralEvent eventitem = this.CreateAnyEventObject(pos);

            // The comment dialog opens only when the wave's event action asks for marker comments.
            if (wave.DisplaySet.Event.AnyEvent.Action.EventMarkerComment)
            {
                // 任意イベント追加時のコメント入力ダイアログを開く
                using (FormAnyEventEdit frmEdit = new FormAnyEventEdit())
                {
                    // The dialog shows the position formatted for the current X axis mode, using
                    // the interval the model gives for this event.
                    frmEdit.Mode = WaveViewerModel.GetInstance().GetAbsoluteX(waveNo);
                    double interval = model.GetEventInterval(eventitem);
                    frmEdit.ModeText = this.GetCurrentValueString(pos, interval);
                    frmEdit.Comment = string.Empty;

                    // Cancelling keeps the empty comment, but the event is still added below.
                    if (frmEdit.ShowDialog() == DialogResult.OK)
                    {
                        eventitem.Comment = frmEdit.Comment;
                    }
                }
            }
            // The event is added to the model list before the header is notified, so a handler
            // already finds it in the list.
            anyEvents.Add(eventitem);

            //イベント追加をヘッダーに伝えます
            this.OnWaveEvent(new WaveEventArgs
            {
                Mode = WaveEventArgs.PROCESS_MODE.ARBITRAL_ADD,
                Tag = new Dictionary<string, object>
                {
                    {"event",eventitem}
                }
            });
            // Redraw so the new event marker appears.
            this.PlotModel.InvalidatePlot(false);
        }

        /// <summary>
        /// 任意Event編集
        /// </summary>
        public void EditAnyEvent()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            // Nothing to edit when the menu opened with no event under the pointer.
            if (this.targetEventItem == null)
            {
                return;
            }
            // 任意イベント追加時のコメント入力ダイアログを開く
            using (FormAnyEventEdit frmEdit = new FormAnyEventEdit())
            {
                // The frozen item carries the event in EventData, which must be an ArbitralEvent
                // for this edit.
                ArbitralEvent eventitem = this.targetEventItem.EventData as ArbitralEvent;
                frmEdit.Mode = WaveViewerModel.GetInstance().GetAbsoluteX(waveNo);
                double interval = model.GetEventInterval(eventitem);
                frmEdit.ModeText = this.GetCurrentValueString((eventitem as ArbitralEvent).Time, interval);
                frmEdit.Comment = eventitem.Comment;
                // Only OK changes the comment and notifies the header. Cancel leaves both the
                // event and the header as they were. No redraw is requested here.
                if (frmEdit.ShowDialog() == DialogResult.OK)
                {
                    eventitem.Comment = frmEdit.Comment;
                    //変更をヘッダーに伝えます
                    this.OnWaveEvent(new WaveEventArgs
                    {
                        Mode = WaveEventArgs.PROCESS_MODE.ARBITRAL_EDIT,
                        Tag = new Dictionary<string, object>
                {
                    {"event",eventitem}
                }
                    });
                }
            }
        }

        /// <summary>
        /// 任意Event削除
        /// </summary>
        public void DeleteAnyEvent()
        {
            // Deletes only the event frozen when the menu opened, and only after the user
            // confirms.
            if (this.targetEventItem != null)
            {
                if (MsgBox.Verification(MessageBoxButtons.OKCancel, Resources.TS_MSG_INFO_DELETE_ANY_EVENT)
                    == DialogResult.OK)
                {
                    WaveViewerModel model = WaveViewerModel.GetInstance();
                    List<ArbitralEvent> anyEvents = model.AnyEvent[waveNo][(int)model.GetEventAxisType(waveNo)];
                    // The header gets a one-element list, the same shape DeleteAllAnyEvent sends,
                    // so one handler can serve both.
                    List<ArbitralEvent> list = new List<ArbitralEvent>();
                    list.Add(this.targetEventItem.EventData as ArbitralEvent);

                    //変更をヘッダーに伝えます
                    this.OnWaveEvent(new WaveEventArgs
                    {
                        Mode = WaveEventArgs.PROCESS_MODE.ARBITRAL_DEL,
                        Tag = list
                    });
                    // Removal happens after the notification, so the event is still in the model
                    // list while handlers run.
                    anyEvents.Remove(this.targetEventItem.EventData as ArbitralEvent);
                    // Clearing the target keeps a later Edit or Delete from acting on an event
                    // that no longer exists.
                    this.targetEventItem = null;
                    this.PlotModel.InvalidatePlot(false);
                }
            }
        }

        /// <summary>
        /// 任意Event全削除
        /// </summary>
        public void DeleteAllAnyEvent()
        {
            // Anything but OK leaves all events in place.
            if (MsgBox.Verification(MessageBoxButtons.OKCancel, Resources.TS_MSG_INFO_DELETE_ALL_ANY_EVENT)
                != DialogResult.OK)
            {
                return;
            }

            WaveViewerModel model = WaveViewerModel.GetInstance();
            List<ArbitralEvent> anyEvents = model.AnyEvent[waveNo][(int)model.GetEventAxisType(waveNo)];

            //描画をクリアだけなのでInvalitedPlotはここで返します
            this.PlotModel.InvalidatePlot(false);
            // An empty list raises no delete notification.
            if (anyEvents.Count != 0)
            {
                //変更をヘッダーに伝えます
                this.OnWaveEvent(new WaveEventArgs
                {
                    Mode = WaveEventArgs.PROCESS_MODE.ARBITRAL_DEL,
                    Tag = anyEvents
                });
            }
            // The Tag above is the model's own list, and that list is emptied here once
            // OnWaveEvent returns. A handler that needs the deleted events must read or copy them
            // during the call.
            anyEvents.Clear();
        }

        /// <summary>
        /// 任意Eventのインスタンスの作成
        /// </summary>
        /// <param name="position"></param>
        /// <returns></returns>
        public ArbitralEvent CreateAnyEventObject(double position)
        {
            // Builds an arbitrary event for this wave's current event axis type at the given
            // position. The other text arguments are passed as empty strings.
            return new ArbitralEvent(string.Empty, WaveViewerModel.GetInstance().GetEventAxisType(waveNo), position, "");
        }


        #region Analysis Event
        /// <summary>
        /// Analysis Event追加
        /// </summary>
        /// <param name="analysisEvent"></param>
        public void AnalyzeEventAdd(AnalysisEvent analysisEvent)
        {
            // Analysis events are grouped by channel id in the shared model. A channel's list is
            // created and registered on its first event, so later events for that channel find it.
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            //それぞれの追加先のリストを確定
            List<EventBase> readRecordsA = null;
            //あったらそれを参照、なければ登録して格納する
            if (model.AnalysisEvents.ContainsKey(analysisEvent.ChannelId))
            {
                readRecordsA = model.AnalysisEvents[analysisEvent.ChannelId];
            }
            else
            {
                readRecordsA = new List<EventBase>();
                model.AnalysisEvents[analysisEvent.ChannelId] = readRecordsA;
            }

            // When marker comments are enabled for analysis events, the user can write a comment
            // before the event is stored.
            if (wave.DisplaySet.Event.AnalyzeEvent.Action.EventMarkerComment)
            {
                using (FormAnyEventEdit frmEdit = new FormAnyEventEdit())
                {
                    // The dialog's position text comes from the model, which places the event for
                    // the current X axis mode relative to the wave's zero position.
                    double xPos = model.GetEventPosition(model.GetAbsoluteX(waveNo), analysisEvent,
                        model.GetTimeRelativeZeroPos(waveNo));
                    frmEdit.Text = Resources.TS_TXT_TITLE_EDIT_ANALYSIS_EVENT;
                    frmEdit.Mode = WaveViewerModel.GetInstance().GetAbsoluteX(waveNo);
                    double interval = model.GetEventInterval(analysisEvent);
                    frmEdit.ModeText = this.GetCurrentValueString(xPos, interval);
                    frmEdit.Comment = analysisEvent.Comment;
                    // Cancel keeps the comment the event already had, and the event is added
                    // either way.
                    if (frmEdit.ShowDialog() == DialogResult.OK)
                    {
                        analysisEvent.Comment = frmEdit.Comment;
                    }
                }
            }
            readRecordsA.Add(analysisEvent);
            // The event is stored first and then reported as EVENT_ADD with the event itself as
            // Tag. No redraw is requested here.
            OnWaveEvent(new WaveEventArgs { Mode = WaveEventArgs.PROCESS_MODE.EVENT_ADD, Tag = analysisEvent });
        }
        #endregion

        /// <summary>
        /// Y軸表示設定
        /// </summary>
        public void DisplayYaxisSettingEvent()
        {
            //Y軸表示設定通知
            this.OnWaveEvent(new WaveEventArgs { Mode = WaveEventArgs.PROCESS_MODE.DISPLAY_Y_SETTING, Tag = null });
        }
        #endregion

        /// <summary>
        /// Undoes a rectangle zoom: each horizontal or vertical axis that holds a saved previous
        /// range zooms back to it. Axes that are neither are skipped.
        /// </summary>
        public void UndoRectangleExpansion()
        {
            foreach (Axis axis in this.PlotModel.Axes)
            {
                if (axis == null)
                {
                    continue;
                }
                if (axis.IsHorizontal())
                {
                    if (axis.ActualOldExist())
                    {
                        double min = axis.ActualOldMinimum();
                        double max = axis.ActualOldMaximum();
                        axis.Zoom(min, max);
                        // The saved flag is cleared so a second undo does not zoom to the same
                        // range again.
                        axis.SetActualOldExist(false);
                    }

                }
                else if (axis.IsVertical())
                {
                    if (axis.ActualOldExist())
                    {
                        double min = axis.ActualOldMinimum();
                        double max = axis.ActualOldMaximum();
                        axis.Zoom(min, max);
                        axis.SetActualOldExist(false);
                    }
                }
            }
            // One redraw after all axes are restored.
            this.PlotModel.InvalidatePlot(false);
        }

        /// <summary>
        /// Halves the visible time span and keeps the left edge in place, e.g. a view of 10..30
        /// becomes 10..20.
        /// </summary>
        public void WaveTimeAxisMagPlus()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            var axis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            if (axis != null)
            {
                double min, max, min2, max2;
                if (model.GetAbsoluteX(waveNo) == AxisMode.X_AXIS_ABSOLUTE)
                {
                    double tempMin = axis.ActualMinimum;
                    double tempMax = axis.ActualMaximum;

                    // Here min is always 0 and max is the visible span, so this branch gives the
                    // same range as the relative-mode branch below.
                    min = axis.ActualMinimum - axis.ActualMinimum;
                    max = axis.ActualMaximum - axis.ActualMinimum;

                    min2 = tempMin;
                    max2 = tempMin + (max - min) / 2.0;

                    axis.Zoom(min2, max2);
                    return;
                }

                double temp_min = axis.ActualMinimum;
                double temp_max = axis.ActualMaximum;
                min2 = temp_min;
                max2 = temp_min + (temp_max - temp_min) / 2.0;

                axis.Zoom(min2, max2);
            }
        }

        /// <summary>
        /// Doubles the visible time span and keeps the left edge in place, e.g. a view of 10..30
        /// becomes 10..50.
        /// </summary>
        public void WaveTimeAxisMagMinus()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            var axis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            if (axis != null)
            {
                double min, max, min2, max2;
                if (model.GetAbsoluteX(waveNo) == AxisMode.X_AXIS_ABSOLUTE)
                {
                    double tempMin = axis.ActualMinimum;
                    double tempMax = axis.ActualMaximum;

                    min = axis.ActualMinimum - axis.ActualMinimum;
                    max = axis.ActualMaximum - axis.ActualMinimum;

                    min2 = tempMin;
                    max2 = tempMin + (max - min) * 2.0;
                    // If the doubled view would pass the axis's absolute maximum while its left
                    // edge is above the absolute minimum, the right edge is pinned instead. E.g.
                    // view 10..30 with absolute maximum 40: 10..50 becomes 0..40, and the doubled
                    // width is kept.
                    if (max2 > axis.AbsoluteMaximum && min2 > axis.AbsoluteMinimum)
                    {
                        max2 = axis.AbsoluteMaximum;
                        min2 = max2 - (max - min) * 2.0;
                    }
                    axis.Zoom(min2, max2);
                    return;
                }

                double temp_min = axis.ActualMinimum;
                double temp_max = axis.ActualMaximum;
                min2 = temp_min;
                // Relative mode uses the same doubling and the same right-edge pinning.
                max2 = temp_min + (temp_max - temp_min) * 2.0;
                if (max2 > axis.AbsoluteMaximum && min2 > axis.AbsoluteMinimum)
                {
                    max2 = axis.AbsoluteMaximum;
                    min2 = max2 - (temp_max - temp_min) * 2.0;
                }
                axis.Zoom(min2, max2);
            }
        }


        /// <summary>
        /// Zooms the time axis out to its absolute limits. Both X axis modes end in the same Zoom
        /// call.
        /// </summary>
        public void WaveTimeAxisMag_Whole()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            var axis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            if (axis != null)
            {
                double min, max;
                if (model.GetAbsoluteX(waveNo) == AxisMode.X_AXIS_ABSOLUTE)
                {
                    min = axis.AbsoluteMinimum;
                    max = axis.AbsoluteMaximum;
                    axis.Zoom(min, max);
                    return;
                }

                double temp_min = axis.AbsoluteMinimum;
                double temp_max = axis.AbsoluteMaximum;

                axis.Zoom(temp_min, temp_max);
            }
        }

        /// <summary>
        /// Sets the visible time span to timeSec and keeps the left edge, unless this would pass
        /// the absolute maximum.
        /// </summary>
        public void WaveTimeAxisMag_Set(double timeSec)
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            WaveObject wave = model.LayoutMeta.Wave[waveNo];
            var axis = this.PlotModel.Axes.FirstOrDefault(x => x.IsHorizontal());

            if (axis != null)
            {
                double min, max, min2, max2;
                if (model.GetAbsoluteX(waveNo) == AxisMode.X_AXIS_ABSOLUTE)
                {
                    // In absolute mode the axis values are in days, so seconds are divided by
                    // 86400. E.g. 3600 s gives a span of 1/24 ≈ 0.0417.
                    double zoom = (timeSec) / 86400;

                    double tempMin = axis.ActualMinimum;
                    double tempMax = axis.ActualMaximum;

                    min2 = tempMin;
                    max2 = tempMin + zoom;
                    // Same right-edge pinning as the zoom-out: the view ends at the absolute
                    // maximum and keeps the requested width.
                    if (max2 > axis.AbsoluteMaximum && min2 > axis.AbsoluteMinimum)
                    {
                        max2 = axis.AbsoluteMaximum;
                        min2 = max2 - zoom;
                    }
                    axis.Zoom(min2, max2);
                    return;
                }

                double temp_min = axis.ActualMinimum;
                double temp_max = axis.ActualMaximum;
                min2 = temp_min;
                // In relative mode the axis is in seconds, so timeSec is added without conversion.
                max2 = temp_min + timeSec;
                if (max2 > axis.AbsoluteMaximum && min2 > axis.AbsoluteMinimum)
                {
                    max2 = axis.AbsoluteMaximum;
                    min2 = max2 - timeSec;
                }
                axis.Zoom(min2, max2);
            }
        }
    }
}
