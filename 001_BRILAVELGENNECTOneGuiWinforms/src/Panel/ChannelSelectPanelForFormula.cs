/*
 * Formula channel-selection panel built on ChannelSelectPanelBase. It keeps the channel dictionary
 * it was given and starts with every channel released. It sets up each grid for multi-row
 * selection with a read-only second column, and leaves out the base event wiring.
 * ExpandChannelData flattens the dictionary into SelectedChannelData records.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    public class ChannelSelectPanelForFormula : ChannelSelectPanelBase
    {
        public Dictionary<string, List<ChannelInfo>> originalChannels;
        public List<SelectedChannelData> listSetectedChannel;
        /// <summary>
        /// Returns the base class's own dgvs list rather than a copy, so changes through either
        /// name affect the same list.
        /// </summary>
        public List<System.Windows.Forms.DataGridView> dgvsList => dgvs;

        private System.ComponentModel.IContainer components;

        public ChannelSelectPanelForFormula(Dictionary<string, List<ChannelInfo>> channels) : base(channels)
        {
            InitializeComponent();
            // The parameterless constructor never sets this, so originalChannels stays null on
            // that path.
            originalChannels = channels;
            // Calls the base release handler directly, with this panel as sender, so no channel
            // begins selected.
            BtnAllReleaseEvent(this, EventArgs.Empty);
            infoPanel.SetBtnAllSelectOrRelease(1);
        }

        public ChannelSelectPanelForFormula() : base()
        {
            InitializeComponent();
        }

        protected override System.Windows.Forms.DataGridView MakeDataGridView(string instrument)
        {
            var dgv = base.MakeDataGridView(instrument);
            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgv.MultiSelect = true;
            dgv.ColumnHeadersVisible = true;
            // The base grid must have at least two columns, or the index 1 lookup fails.
            dgv.Columns[1].ReadOnly = true;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            return dgv;
        }

        /// <summary>
        /// Left empty so that none of the base class's grid event handlers are attached.
        /// </summary>
        protected override void SubscribeDataGridViewEvent()
        {
        }

        private void ExpandChannelData()
        {
            // Builds a new list on each call, replacing the old one. It adds one entry per
            // ChannelInfo in dictionary order and does not keep the dictionary key.
            listSetectedChannel = new List<SelectedChannelData>();
            foreach(var pair in originalChannels)
            {
                foreach (var value in pair.Value)
                {
                    var selectedData = new SelectedChannelData();
                    selectedData.strModel = value.Model;
                    selectedData.strSerial = value.Serial;
                    selectedData.strItem = value.Id;
                    listSetectedChannel.Add(selectedData);
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            this.AutoScaleMode = AutoScaleMode.Font;
        }

    }

    public class SelectedChannelData
    {
        public string strModel;
        public string strSerial;
        public string strItem;

        /// <summary>
        /// Fields start as empty strings, so readers never see null on a fresh record.
        /// </summary>
        public SelectedChannelData()
        {
            strModel = string.Empty;
            strSerial = string.Empty;
            strItem = string.Empty;
        }
    }
}
