/*
 * Writes the current wave's channels to one CSV file through ChannelCSVOutput. The channel list is
 * filled on Load, so WaveNo must be set before the form is shown. Output builds an AutoGenerateCsv
 * from the wave's time axis, zero position and channel name settings and the user's CSV settings.
 * It adds a range in ticks for the A-B cursors or, on a relative axis, for the whole record.
 * BtnOutput_Click asks for the path, shows any failure message and keeps the dialog open; success
 * closes it with OK.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.Communication;
using BRILAVEL.GENNECT.One.Common.Setting;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// CSV output of the current wave (File > CSV output): the channels shown in the wave, the
    /// whole record or the A-B cursor range, written by the model's ChannelCSVOutput with the
    /// wave's time axis and channel name settings and the user's CSV settings (thinning, data
    /// completion, decimal places).
    /// </summary>
    public class FormCSVOutput : Form
    {
        /// <summary>
        /// One ChannelItem per channel of the wave, all checked at first.
        /// </summary>
        private readonly CheckedListBox clbChannels;
        private readonly ComboBox cmbRange;

        public FormCSVOutput()
        {
            this.Text = Resources.TS_DESC_TOOLTIP_CSV_OUTPUT;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(380, 330);

            var lblChannels = new Label { Location = new Point(12, 10), Size = new Size(356, 20), Text = Resources.TS_TXT_TITLE_CHANNEL };
            this.clbChannels = new CheckedListBox { Name = "clbChannels", Location = new Point(12, 32), Size = new Size(356, 200), CheckOnClick = true };
            var lblRange = new Label { Location = new Point(12, 246), Size = new Size(120, 20), Text = Resources.TS_TXT_WAVE_CSVOUTPUT_OUTPUT_RANGE };
            this.cmbRange = new ComboBox { Name = "cmbRange", Location = new Point(140, 242), Size = new Size(228, 24), DropDownStyle = ComboBoxStyle.DropDownList };
            this.cmbRange.Items.Add(Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_ALL);
            this.cmbRange.Items.Add(Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_AB_CURSOR);
            this.cmbRange.SelectedIndex = 0;
            var btnOutput = new Button { Name = "btnOutput", Location = new Point(196, 288), Size = new Size(84, 28), Text = Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_BTN_OUTPUT };
            var btnCancel = new Button { Location = new Point(284, 288), Size = new Size(84, 28), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { lblChannels, this.clbChannels, lblRange, this.cmbRange, btnOutput, btnCancel });
            this.CancelButton = btnCancel;

            btnOutput.Click += this.BtnOutput_Click;
            // Filled on Load rather than in the constructor so the WaveNo set after construction
            // is used.
            this.Load += (s, e) => this.FillChannels();
        }

        /// <summary>Wave whose channels are written.</summary>
        public int WaveNo { get; set; }

        /// <summary>
        /// List entry that shows the channel's name and keeps its metadata for the output.
        /// </summary>
        private class ChannelItem
        {
            public ChannelMetaData Meta;

            public override string ToString()
            {
                return this.Meta._Name;
            }
        }

        private void FillChannels()
        {
            WaveViewerModel model = WaveViewerModel.GetInstance();
            this.clbChannels.Items.Clear();
            if (model.ChannelStructure == null || !model.LayoutMeta.Wave.ContainsKey(this.WaveNo))
            {
                return;
            }
            var ids = model.LayoutMeta.Wave[this.WaveNo].ChannelData.ChannelDictionary.Keys;
            // Order follows the channel structure, not the layout; channels without metadata are
            // left out.
            foreach (ChannelMetaData meta in model.ChannelStructure.ChannelMetaData.Where(m => ids.Contains(m._Id)))
            {
                this.clbChannels.Items.Add(new ChannelItem { Meta = meta }, true);
            }
        }

        /// <summary>
        /// Channels and range of the output as ChannelCSVOutput takes them; false when no channel
        /// is chosen.
        /// </summary>
        public bool Output(string filePath, List<ChannelMetaData> channels, bool isCursorRange, out string message)
        {
            message = string.Empty;
            // The button handler already stops on an empty selection, so this only guards direct
            // calls; the message stays empty.
            if (channels.Count == 0)
            {
                return false;
            }
            WaveViewerModel model = WaveViewerModel.GetInstance();
            GennectOneCommonUserSetting userSettings = GennectOneCommonUserSetting.LoadSetting();

            AutoGenerateCsv autoGenerateCsv = new AutoGenerateCsv();
            autoGenerateCsv.IsEnabled = true;
            autoGenerateCsv.DecimalDigits = userSettings.TimeSeries.CsvDecimalPointNumber;
            autoGenerateCsv.ValueFormat = AutoGenerateCsv.ValueFormatType.DecimalMode;
            autoGenerateCsv.FileNameBody = Path.GetFileNameWithoutExtension(filePath);
            autoGenerateCsv.IsLogging = false;
            autoGenerateCsv.OutputChannelRange = AutoGenerateCsv.OutputChannelRangeType.SelectedChannels;
            autoGenerateCsv.TargetType = AutoGenerateCsv.OutputLocationType.Direct;
            autoGenerateCsv.TargetDir = Path.GetDirectoryName(filePath);
            autoGenerateCsv.TargetSaveMethod = AutoGenerateCsv.OutputSaveMethod.OneFile;
            // These casts map the model's axis settings onto AutoGenerateCsv enums by numeric
            // value, so both enums must keep matching values.
            autoGenerateCsv.TimeFormat = (AutoGenerateCsv.TimeFormatType)model.GetAbsoluteX(this.WaveNo);
            autoGenerateCsv.TimeRelativeFormat = (AutoGenerateCsv.TimeRelativeFormatType)model.GetRelativeX(this.WaveNo);
            autoGenerateCsv.FileNamePostfix = AutoGenerateCsv.FileNamePostfixType.None;
            autoGenerateCsv.TimeRelativeZeroPos = (AutoGenerateCsv.TimeRelativeZeroPosType)model.GetTimeRelativeZeroPos(this.WaveNo);
            autoGenerateCsv.CsvChName = (AutoGenerateCsv.CsvChNameType)model.GetCsvChName(this.WaveNo);

            // Thinning values of 1 or less write every sample, e.g. 0 gives 1; 5 keeps every
            // fifth.
            int intervalCount = userSettings.TimeSeries.CsvDataThining > 1 ? userSettings.TimeSeries.CsvDataThining : 1;
            var param = new Dictionary<string, object>
            {
                { "autoGenerateCsv", autoGenerateCsv },
                { "channelList", channels },
                { "Complement", userSettings.TimeSeries.CsvDataCompletion != 0 },
                { "intervalCount", intervalCount },
                { "comment", string.Empty },
                { "title", CommonHeaderUpdate.GetInstance().Title },
                { "type", "timeseries" },
            };
            // On the relative axis ChannelCSVOutput takes the range as relative ticks; with no
            // range it takes the record's absolute one and then writes no rows.
            AxisMode axisMode = model.GetAbsoluteX(this.WaveNo);
            bool relative = axisMode != AxisMode._Absolute;
            if (isCursorRange)
            {
                // The cursors' positions (OLE dates, or seconds on the relative axis) as ticks,
                // earlier one first.
                string id = channels[0]._Id;
                double a = model.GetCursorValue(this.WaveNo, CursorMode.A, axisMode, id);
                double b = model.GetCursorValue(this.WaveNo, CursorMode.B, axisMode, id);
                // Relative seconds become 100 ns ticks, e.g. A = 2.5 s and B = 1.0 s give
                // rangeStart 10,000,000 and rangeStop 25,000,000; absolute positions are OLE dates
                // turned into DateTime ticks.
                param["rangeStart"] = relative ? (long)(Math.Min(a, b) * 10000000) : DateTime.FromOADate(Math.Min(a, b)).Ticks;
                param["rangeStop"] = relative ? (long)(Math.Max(a, b) * 10000000) : DateTime.FromOADate(Math.Max(a, b)).Ticks;
                // No sub-tick part is added to either end of the range.
                param["rangeStart_100ps_999999900ps"] = 0L;
                param["rangeStop_100ps_999999900ps"] = 0L;
            }
            else if (relative)
            {
                double min, max;
                // The flag tells the repositories whether relative zero is the record's start.
                model.ChannelRepositorys.GetMinMaxTimeSec(out min, out max, model.GetTimeRelativeZeroPos(this.WaveNo) == TimeRelativeZeroPos.Start);
                param["rangeStart"] = (long)(min * 10000000);
                param["rangeStop"] = (long)(max * 10000000);
            }
            // On an absolute axis without cursor range no range keys are set, so the whole record
            // is written.
            return new ChannelCSVOutput().CSVOutput(param, out message);
        }

        private void BtnOutput_Click(object sender, EventArgs e)
        {
            // Nothing happens, with no message, when no channel is checked.
            var channels = this.clbChannels.CheckedItems.Cast<ChannelItem>().Select(i => i.Meta).ToList();
            if (channels.Count == 0)
            {
                return;
            }
            using (var dialog = new SaveFileDialog
            {
                Filter = "CSV File(*.csv)|*.csv",
                Title = this.Text,
                RestoreDirectory = true,
                OverwritePrompt = true,
            })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK)
                {
                    return;
                }
                string message;
                // Index 1 of the range combo is the A-B cursor entry.
                if (!this.Output(dialog.FileName, channels, this.cmbRange.SelectedIndex == 1, out message))
                {
                    // On failure the dialog stays open so the user can retry.
                    MsgBox.Error(MessageBoxButtons.OK, "{0}", message);
                    return;
                }
            }
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
