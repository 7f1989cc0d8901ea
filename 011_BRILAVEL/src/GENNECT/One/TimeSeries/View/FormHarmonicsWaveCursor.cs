/*
 * Keeps a tool window of channel, cursor and move-type choices. Each click on the back or forward
 * button becomes a GraphEvent carrying a dictionary of those choices plus a step of -1 or +1. The
 * owner fills the channel list through SetChannel, subscribes to GraphEvent and applies the move;
 * nothing is raised while no channel is selected. A close by the user only hides the window, so
 * the same instance keeps its selections between showings.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Cursor move window of the harmonics wave view: moves cursor A or B by one sample, or to the
    /// next maximum, minimum, local extremum or zero crossing of the chosen channel. Each move is
    /// raised as GraphEvent with the arguments WaveGraphControl.MoveCursor takes.
    /// </summary>
    public class FormHarmonicsWaveCursor : Form
    {
        /// <summary>
        /// Holds PW336XWave.Channel objects rather than text, and the selected object itself is
        /// sent as the Channel value.
        /// </summary>
        private readonly ComboBox cmbChannel;
        private readonly ComboBox cmbCursor;
        private readonly ComboBox cmbMoveType;

        /// <summary>A move request (keys Channel, ViewCursorMoveType, MoveCursor, Move).</summary>
        public event EventHandler<WaveGraphControl.GraphEventArgs> GraphEvent;

        public FormHarmonicsWaveCursor()
        {
            this.Text = Resources.TS_TXT_WAVE_BTN_MOVECURSOR;
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(300, 140);

            this.cmbChannel = new ComboBox { Name = "cmbChannel", Location = new Point(12, 12), Size = new Size(276, 24), DropDownStyle = ComboBoxStyle.DropDownList };
            this.cmbCursor = new ComboBox { Name = "cmbCursor", Location = new Point(12, 44), Size = new Size(90, 24), DropDownStyle = ComboBoxStyle.DropDownList };
            this.cmbCursor.Items.AddRange(new object[] { "A", "B" });
            // In RaiseMove, index 0 maps to CursorA and any other index to CursorB.
            this.cmbCursor.SelectedIndex = 0;
            this.cmbMoveType = new ComboBox { Name = "cmbMoveType", Location = new Point(110, 44), Size = new Size(178, 24), DropDownStyle = ComboBoxStyle.DropDownList };
            // Same order as WaveGraphControl.ViewCursorMoveType.
            this.cmbMoveType.Items.AddRange(new object[]
            {
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_NONE,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_MAX,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_MIN,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MAX,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_LOCAL_MIN,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_BEFORE,
                Resources.TS_TXT_WAVE_COMBO_CURSORMOVE_ZEROCROSS_AFTER,
            });
            // Index 0, the none entry, is cast to the first ViewCursorMoveType value and is the
            // default move.
            this.cmbMoveType.SelectedIndex = 0;
            var btnPrev = new Button { Name = "btnPrev", Location = new Point(12, 84), Size = new Size(130, 30), Text = "<" };
            var btnNext = new Button { Name = "btnNext", Location = new Point(158, 84), Size = new Size(130, 30), Text = ">" };
            this.Controls.AddRange(new Control[] { this.cmbChannel, this.cmbCursor, this.cmbMoveType, btnPrev, btnNext });

            // The sign of the step gives the direction. Cursor, channel and move type are read at
            // the moment of the click, not when the handler is attached.
            btnPrev.Click += (s, e) => this.RaiseMove(-1);
            btnNext.Click += (s, e) => this.RaiseMove(1);
        }

        /// <summary>Channels of the current wiring, offered for the search moves.</summary>
        public void SetChannel(PW336XWave.Channel[] channels)
        {
            // The previous selection is kept when the new list still contains an equal item.
            // Otherwise the first channel is chosen, and an empty array leaves no selection.
            object selected = this.cmbChannel.SelectedItem;
            this.cmbChannel.Items.Clear();
            foreach (PW336XWave.Channel channel in channels)
            {
                this.cmbChannel.Items.Add(channel);
            }
            // Contains compares by Equals, so the selection survives a refill only when the new
            // array holds an item equal to the old one.
            if (selected != null && this.cmbChannel.Items.Contains(selected))
            {
                this.cmbChannel.SelectedItem = selected;
            }
            else if (this.cmbChannel.Items.Count > 0)
            {
                this.cmbChannel.SelectedIndex = 0;
            }
        }

        private void RaiseMove(int move)
        {
            // With no channel selected, which happens before SetChannel or after an empty list, a
            // click raises nothing.
            if (this.cmbChannel.SelectedItem == null)
            {
                return;
            }
            var values = new Dictionary<string, object>
            {
                { "Channel", this.cmbChannel.SelectedItem },
                { "ViewCursorMoveType", (WaveGraphControl.ViewCursorMoveType)this.cmbMoveType.SelectedIndex },
                { "MoveCursor", this.cmbCursor.SelectedIndex == 0 ? WaveGraphControl.ViewCursor.CursorA : WaveGraphControl.ViewCursor.CursorB },
                { "Move", move },
            };
            // The null-conditional call skips raising when no handler is attached.
            this.GraphEvent?.Invoke(this, new WaveGraphControl.GraphEventArgs(values));
        }

        /// <summary>Closing only hides the window; its owner shows it again.</summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // Only user closes are turned into a hide. Closes from code, from the owner closing or
            // from Windows shutting down go through normally.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                this.Hide();
            }
            base.OnFormClosing(e);
        }
    }
}
