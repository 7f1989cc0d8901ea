using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Common.Model;
using MonitoringLibrary.XController;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// Chooses the channels to monitor among the channels the instruments report. The channels
    /// already selected come checked; after OK, SelectedChannels holds the checked ones per
    /// instrument ("MODEL#SERIAL").
    /// </summary>
    public class MonitoringChannelSelectionFrm : Form
    {
        private readonly List<Dictionary<string, object>> mProductInfo;
        private readonly MonitoringChannelSelectionController mController;
        private readonly DataGridView dgvChannels;
        private readonly TextBox textFilter;
        private readonly CheckBox chkCheckedOnly;
        private readonly CheckBox chkUseFormula;
        private readonly Button btnOK;
        private readonly Label labelCount;
        private bool mFilling;

        public Dictionary<string, List<ChannelInfo>> SelectedChannels { get; private set; } = new Dictionary<string, List<ChannelInfo>>();

        /// <summary>
        /// True when the calculated channels are to be made from the formulas.
        /// </summary>
        public bool UseFormula { get; private set; }

        public MonitoringChannelSelectionFrm(List<Dictionary<string, object>> productInfo)
        {
            mProductInfo = productInfo;
            mController = new MonitoringChannelSelectionController(this);
            mController.StartupCompleted += (s, e) => OnStartupCompleted();

            Text = MonitoringLibrary.Properties.Resources.Txt_DeviceSelection_SelectInstrument;
            ClientSize = new Size(640, 480);
            MinimumSize = new Size(520, 360);

            textFilter = new TextBox { Name = "textFilter", Location = new Point(12, 12), Size = new Size(240, 22) };
            chkCheckedOnly = new CheckBox { Name = "chkCheckedOnly", Text = "Checked only", Location = new Point(262, 12), Size = new Size(130, 22) };
            var btnAll = new Button { Name = "btnAll", Text = "All", Location = new Point(400, 10), Size = new Size(70, 26) };
            var btnNone = new Button { Name = "btnNone", Text = "None", Location = new Point(476, 10), Size = new Size(70, 26) };
            dgvChannels = new DataGridView
            {
                Name = "dgvChannels",
                Location = new Point(12, 44),
                Size = new Size(616, 380),
                Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
            };
            dgvChannels.Columns.Add(new DataGridViewCheckBoxColumn { Name = "Checked", HeaderText = "", FillWeight = 20 });
            dgvChannels.Columns.Add(new DataGridViewTextBoxColumn { Name = "Instrument", HeaderText = MonitoringLibrary.Properties.Resources.Txt_Instrument_Instrument, ReadOnly = true });
            dgvChannels.Columns.Add(new DataGridViewTextBoxColumn { Name = "Id", HeaderText = MonitoringLibrary.Properties.Resources.Txt_MeasItem, ReadOnly = true });
            dgvChannels.Columns.Add(new DataGridViewTextBoxColumn { Name = "ChName", HeaderText = MonitoringLibrary.Properties.Resources.Txt_MeasurementItemName, ReadOnly = true });
            labelCount = new Label { Name = "labelCount", Location = new Point(12, 438), Size = new Size(160, 22), Anchor = AnchorStyles.Bottom | AnchorStyles.Left };
            chkUseFormula = new CheckBox { Name = "chkUseFormula", Text = "Use formulas", Location = new Point(180, 436), Size = new Size(140, 24), Anchor = AnchorStyles.Bottom | AnchorStyles.Left };
            btnOK = new Button { Name = "btnOK", Text = "OK", Location = new Point(442, 436), Size = new Size(90, 28), Anchor = AnchorStyles.Bottom | AnchorStyles.Right, Enabled = false };
            var btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(538, 436), Size = new Size(90, 28), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Controls.AddRange(new Control[] { textFilter, chkCheckedOnly, btnAll, btnNone, dgvChannels, labelCount, chkUseFormula, btnOK, btnCancel });
            CancelButton = btnCancel;

            textFilter.TextChanged += (s, e) => mController.RefreshChannelView(textFilter.Text, chkCheckedOnly.Checked);
            chkCheckedOnly.CheckedChanged += (s, e) => mController.RefreshChannelView(textFilter.Text, chkCheckedOnly.Checked);
            btnAll.Click += (s, e) => { mController.SetAllCheckState(true); mController.RefreshChannelView(textFilter.Text, chkCheckedOnly.Checked); };
            btnNone.Click += (s, e) => { mController.SetAllCheckState(false); mController.RefreshChannelView(textFilter.Text, chkCheckedOnly.Checked); };
            dgvChannels.CurrentCellDirtyStateChanged += (s, e) =>
            {
                if (dgvChannels.IsCurrentCellDirty)
                {
                    dgvChannels.CommitEdit(DataGridViewDataErrorContexts.Commit);
                }
            };
            dgvChannels.CellValueChanged += DgvChannels_CellValueChanged;
            btnOK.Click += (s, e) =>
            {
                SelectedChannels = mController.GetAllChecked();
                UseFormula = chkUseFormula.Checked;
                DialogResult = DialogResult.OK;
            };
            Shown += (s, e) =>
            {
                UseWaitCursor = true;
                mController.Startup(mProductInfo);
            };
        }

        private void OnStartupCompleted()
        {
            UseWaitCursor = false;
            mController.RefreshChannelView(textFilter.Text, chkCheckedOnly.Checked);
        }

        /// <summary>
        /// Lists the channels anew.
        /// </summary>
        public void Refresh(Dictionary<string, List<ChannelInfo>> channels)
        {
            mFilling = true;
            dgvChannels.Rows.Clear();
            Fill(channels);
            mFilling = false;
            UpdateCount();
        }

        /// <summary>
        /// Lists the given instruments' channels anew, the other rows staying.
        /// </summary>
        public void Update(Dictionary<string, List<ChannelInfo>> channels)
        {
            mFilling = true;
            foreach (var key in channels.Keys)
            {
                foreach (var row in dgvChannels.Rows.Cast<DataGridViewRow>().Where(r => (string)r.Cells["Instrument"].Value == key).ToList())
                {
                    dgvChannels.Rows.Remove(row);
                }
            }
            Fill(channels);
            mFilling = false;
            UpdateCount();
        }

        /// <summary>
        /// OK can be pressed once a channel is checked.
        /// </summary>
        public void GroupList_EnabledSetting()
        {
            btnOK.Enabled = mController.GetAllCheckedCount() > 0;
        }

        private void Fill(Dictionary<string, List<ChannelInfo>> channels)
        {
            foreach (var kv in channels)
            {
                foreach (var c in kv.Value)
                {
                    dgvChannels.Rows.Add(c.IsChecked, kv.Key, c.Id, c.Name);
                }
            }
        }

        private void UpdateCount()
        {
            labelCount.Text = $"{mController.GetAllCheckedCount()}";
            GroupList_EnabledSetting();
        }

        private void DgvChannels_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (mFilling || e.RowIndex < 0 || e.ColumnIndex != 0)
            {
                return;
            }
            var row = dgvChannels.Rows[e.RowIndex];
            mController.SetCheckState((string)row.Cells["Instrument"].Value, (string)row.Cells["Id"].Value, (bool)row.Cells["Checked"].Value);
            UpdateCount();
        }
    }
}
