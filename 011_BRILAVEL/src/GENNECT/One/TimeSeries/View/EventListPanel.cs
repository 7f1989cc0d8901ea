using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Event list tab of the list pane: the arbitrary events of the current wave and the analysis
    /// events of its channels. Selecting a row focuses the event in the plot, a double click jumps
    /// to it, and the buttons edit the comment or delete the selected events. Requests go to
    /// FormMain through WaveListEvent, as the other list panels do.
    /// </summary>
    public class EventListPanel : UserControl
    {
        /// <summary>
        /// Read-only, full-row, multi-select grid; every row's Tag is the EventRow it was built
        /// from.
        /// </summary>
        private readonly DataGridView dgvEvents;
        private readonly Button btnEditComment;
        private readonly Button btnDelete;
        /// <summary>
        /// Wave whose events are listed; 0 until SetWaveNo is called.
        /// </summary>
        private int waveNo = 0;
        /// <summary>
        /// Channel whose rows UpdateList preselects; empty means none.
        /// </summary>
        private string selectedChannelId = string.Empty;

        /// <summary>Requests to the main window (jump, focus, comment, delete).</summary>
        public event WaveListEventHandler WaveListEvent;

        public EventListPanel()
        {
            this.dgvEvents = new DataGridView
            {
                Name = "dgvEvents",
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                ReadOnly = true,
                RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                MultiSelect = true,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                BackgroundColor = SystemColors.Window,
            };
            // Column order must match the argument order of Rows.Add in UpdateList: kind, time,
            // channel, comment.
            this.dgvEvents.Columns.Add("colKind", Resources.TS_TXT_FORMAT_EVENT_KIND);
            this.dgvEvents.Columns.Add("colPosition", Resources.TS_TXT_COMMON_TIME);
            this.dgvEvents.Columns.Add("colChannel", Resources.TS_TXT_TITLE_CHANNEL);
            this.dgvEvents.Columns.Add("colComment", Resources.TS_TXT_COMMON_COMMENT);

            // With RightToLeft flow the first button added (Delete) sits at the far right.
            var pnlButtons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 34, FlowDirection = FlowDirection.RightToLeft };
            this.btnDelete = new Button { Name = "btnDelete", Size = new Size(90, 26), Text = "Delete" };
            this.btnEditComment = new Button { Name = "btnEditComment", Size = new Size(90, 26), Text = Resources.TS_TXT_COMMON_COMMENT };
            pnlButtons.Controls.Add(this.btnDelete);
            pnlButtons.Controls.Add(this.btnEditComment);

            // The Fill grid is added before the Bottom panel so the panel claims its strip and the
            // grid takes the rest.
            this.Controls.Add(this.dgvEvents);
            this.Controls.Add(pnlButtons);

            this.dgvEvents.SelectionChanged += this.DgvEvents_SelectionChanged;
            this.dgvEvents.CellDoubleClick += this.DgvEvents_CellDoubleClick;
            this.btnEditComment.Click += this.BtnEditComment_Click;
            this.btnDelete.Click += this.BtnDelete_Click;
            // The grid is still empty here, so both buttons start disabled.
            this.UpdateButtons();
        }

        /// <summary>Shows the events of another wave.</summary>
        public void SetWaveNo(int wave_no)
        {
            this.waveNo = wave_no;
            this.UpdateList();
        }

        /// <summary>Selects the rows of a channel's events.</summary>
        public void SelectChannel(string id)
        {
            // A null id is stored as empty, which selects nothing.
            this.selectedChannelId = id ?? string.Empty;
            this.UpdateList();
        }

        /// <summary>Rebuilds the list from the model.</summary>
        public void UpdateList()
        {
            // Detached while rows are cleared and reselected in code, so the rebuild raises no
            // EVENT_FOCUS_EVENT for rows the user never picked.
            this.dgvEvents.SelectionChanged -= this.DgvEvents_SelectionChanged;
            this.dgvEvents.Rows.Clear();
            foreach (var row in this.CollectEvents())
            {
                int index = this.dgvEvents.Rows.Add(row.Kind, row.Position, row.Channel, row.Event.Comment);
                this.dgvEvents.Rows[index].Tag = row;
            }
            this.dgvEvents.ClearSelection();
            foreach (DataGridViewRow row in this.dgvEvents.Rows)
            {
                var item = row.Tag as EventRow;
                // Arbitrary events carry an empty ChannelId, so they are never preselected.
                if (this.selectedChannelId != string.Empty && item.ChannelId == this.selectedChannelId)
                {
                    row.Selected = true;
                }
            }
            // Reattached only after selection is final; the button states are then refreshed by
            // hand because no handler ran.
            this.dgvEvents.SelectionChanged += this.DgvEvents_SelectionChanged;
            this.UpdateButtons();
        }

        /// <summary>An arbitrary event was added in the plot.</summary>
        public void ArbitralAdd(Dictionary<string, object> keyValues)
        {
            // The argument is not used; the list is rebuilt whole from the model, as in the three
            // handlers below.
            this.UpdateList();
        }

        /// <summary>Arbitrary events were deleted in the plot.</summary>
        public void ArbitralDel(List<ArbitralEvent> listValues)
        {
            this.UpdateList();
        }

        /// <summary>An event's comment was changed.</summary>
        public void ArbitralEdit(Dictionary<string, object> keyValues)
        {
            this.UpdateList();
        }

        /// <summary>An analysis event was found.</summary>
        public void AnalyzeEventAdd(Dictionary<string, object> keyValues)
        {
            this.UpdateList();
        }

        /// <summary>
        /// One grid row: the event, its channel id (empty for arbitrary events), the display texts
        /// and the numeric position used for ordering.
        /// </summary>
        private class EventRow
        {
            public EventBase Event;
            public string ChannelId;
            public string Kind;
            public string Position;
            public string Channel;
            public double Sort;
        }

        /// <summary>
        /// Returns an empty list when there is no model, no layout or no entry for the wave.
        /// </summary>
        private List<EventRow> CollectEvents()
        {
            var rows = new List<EventRow>();
            WaveViewerModel model = WaveViewerModel.GetInstance();
            if (model == null || model.LayoutMeta == null || !model.LayoutMeta.Wave.ContainsKey(this.waveNo))
            {
                return rows;
            }

            AxisMode axisMode = model.GetAbsoluteX(this.waveNo);
            TimeRelativeZeroPos zeroPos = model.GetTimeRelativeZeroPos(this.waveNo);

            Dictionary<int, List<ArbitralEvent>> anyEvents;
            if (model.AnyEvent != null && model.AnyEvent.TryGetValue(this.waveNo, out anyEvents))
            {
                List<ArbitralEvent> list;
                // Arbitrary events are stored per wave and then per event axis type, so only the
                // set for the wave's current axis type is listed.
                if (anyEvents.TryGetValue((int)model.GetEventAxisType(this.waveNo), out list))
                {
                    foreach (ArbitralEvent item in list)
                    {
                        rows.Add(this.MakeRow(model, item, string.Empty, Resources.TS_TXT_COMMON_EVENT_ARBITRAL, axisMode, zeroPos));
                    }
                }
            }

            // Only channels placed in this wave's layout contribute analysis events.
            var channels = model.LayoutMeta.Wave[this.waveNo].ChannelData.ChannelDictionary.Keys;
            foreach (string id in channels)
            {
                List<EventBase> list;
                if (model.AnalysisEvents != null && model.AnalysisEvents.TryGetValue(id, out list))
                {
                    foreach (EventBase item in list)
                    {
                        rows.Add(this.MakeRow(model, item, id, Resources.TS_TXT_COMMON_EVENT_ANALYZE, axisMode, zeroPos));
                    }
                }
            }
            // OrderBy is stable, so events at the same position keep their collection order, with
            // arbitrary events first.
            return rows.OrderBy(r => r.Sort).ToList();
        }

        private EventRow MakeRow(WaveViewerModel model, EventBase item, string channelId, string kind, AxisMode axisMode, TimeRelativeZeroPos zeroPos)
        {
            // The position is in the wave's axis mode and zero position; it becomes both the time
            // text and the sort key.
            double pos = model.GetEventPosition(axisMode, item, zeroPos);
            string text = model.GetTimeValue(this.waveNo, pos, model.GetEventInterval(item), true);
            string channel = string.Empty;
            if (channelId != string.Empty && model.ChannelStructure != null)
            {
                // The channel's display name from the structure metadata, or the raw id when no
                // metadata matches.
                var meta = model.ChannelStructure.ChannelMetaData.FirstOrDefault(m => m._Id == channelId);
                channel = meta != null ? meta._Name : channelId;
            }
            return new EventRow { Event = item, ChannelId = channelId, Kind = kind, Position = text, Channel = channel, Sort = pos };
        }

        private List<EventRow> SelectedRows()
        {
            // Rows whose Tag is not an EventRow are dropped.
            return this.dgvEvents.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Tag as EventRow).Where(r => r != null).ToList();
        }

        private void UpdateButtons()
        {
            int count = this.dgvEvents.SelectedRows.Count;
            // A comment is edited for exactly one event; deleting works on one or more.
            this.btnEditComment.Enabled = count == 1;
            this.btnDelete.Enabled = count > 0;
        }

        private void OnWaveListEvent(WaveListEventArgs waveListEventArgs)
        {
            this.WaveListEvent?.Invoke(this, waveListEventArgs);
        }

        private void DgvEvents_SelectionChanged(object sender, EventArgs e)
        {
            this.UpdateButtons();
            var rows = this.SelectedRows();
            // Only a single selection focuses an event in the plot; a multi-selection just updates
            // the buttons.
            if (rows.Count == 1)
            {
                this.OnWaveListEvent(new WaveListEventArgs { Mode = WaveListEventArgs.PROCESS_MODE.EVENT_FOCUS_EVENT, Tag = rows[0].Event });
            }
        }

        private void DgvEvents_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A negative row index is the header row, which carries no event.
            if (e.RowIndex < 0)
            {
                return;
            }
            var row = this.dgvEvents.Rows[e.RowIndex].Tag as EventRow;
            this.OnWaveListEvent(new WaveListEventArgs
            {
                Mode = WaveListEventArgs.PROCESS_MODE.EVENT_JUMP,
                Tag = new Dictionary<string, object> { { "id", row.ChannelId }, { "event", row.Event } },
            });
        }

        private void BtnEditComment_Click(object sender, EventArgs e)
        {
            var rows = this.SelectedRows();
            if (rows.Count != 1)
            {
                return;
            }
            this.OnWaveListEvent(new WaveListEventArgs
            {
                Mode = WaveListEventArgs.PROCESS_MODE.EVENT_COMMENT_UPDATE,
                Tag = new Dictionary<string, object> { { "id", rows[0].ChannelId }, { "event", rows[0].Event } },
            });
        }

        private void BtnDelete_Click(object sender, EventArgs e)
        {
            // Example: two arbitrary events and one analysis event on channel "X" give {"": [e1,
            // e2], "X": [e3]}.
            var rows = this.SelectedRows();
            if (rows.Count == 0)
            {
                return;
            }
            if (MsgBox.Verification(MessageBoxButtons.OKCancel, Resources.TS_MSG_INFO_DELETE_ANY_EVENT) != DialogResult.OK)
            {
                return;
            }
            // Arbitrary events under the empty key, analysis events under their channel id, as
            // WaveViewerPlotModel.DeleteCursorEvent takes them.
            var targets = new Dictionary<string, List<EventBase>>();
            foreach (var row in rows)
            {
                List<EventBase> list;
                if (!targets.TryGetValue(row.ChannelId, out list))
                {
                    list = new List<EventBase>();
                    targets[row.ChannelId] = list;
                }
                list.Add(row.Event);
            }
            this.OnWaveListEvent(new WaveListEventArgs { Mode = WaveListEventArgs.PROCESS_MODE.EVENT_DELETE_CURSOR, Tag = targets });
            // The event is raised synchronously, so the rebuild already sees the model after the
            // deletion.
            this.UpdateList();
        }
    }
}
