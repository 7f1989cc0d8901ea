/*
 * Lets the user choose which display items are switched on, editing a name-to-flag dictionary
 * owned by the caller. Load maps each checkbox to its name without the "chk" prefix, ticks boxes
 * whose key is true, then sets captions from resources. OK rewrites that same dictionary in place
 * from the ticked boxes and returns DialogResult.OK; Cancel closes without touching it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class FormWaveEventListItems : Form
    {
        private Dictionary<string, bool> displaySwitch;
        private Dictionary<String, CheckBox> checkBoxs;

        public FormWaveEventListItems(Dictionary<String, bool> displaySwitch)
        {
            // Keeps the caller's reference rather than a copy, so changes made on OK are seen
            // directly by the caller.
            this.displaySwitch = displaySwitch;
            InitializeComponent();
        }

        private void FormWaveEventListItems_Load(object sender, EventArgs e)
        {
            if (DesignMode) return;

            this.checkBoxs = new Dictionary<string, CheckBox>();
            foreach (var item in this.grpItem.Controls)
            {
                var cb = item as CheckBox;
                if (cb == null) continue;
                if (cb.Name.StartsWith("chk") == false) continue;
                // Keys drop the three-letter prefix, e.g. "chkValueMax" becomes "ValueMax",
                // matching the keys used in displaySwitch.
                this.checkBoxs[cb.Name.Substring(3)] = cb;
            }
            foreach (var pair in this.displaySwitch)
            {
                // Boxes start unchecked, so false entries and keys with no matching checkbox
                // simply leave nothing ticked.
                if (pair.Value == false) continue;
                if (this.checkBoxs.ContainsKey(pair.Key) == false) continue;
                this.checkBoxs[pair.Key].Checked = true;
            }

            // Runs after InitializeComponent, so these resource strings replace the captions set
            // in the designer.
            this.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_TITLE;
            this.grpItem.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_GROUP_DISPITEM;
            this.chkGraphLine.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_GRAPHLINE;
            this.chkChannel.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_ITEMNAME;
            this.chkUnit.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_UNIT;
            this.chkValueN.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_CURSOR_VALUE;
            this.chkValueA.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_A_CURSOR_VALUE;
            this.chkValueB.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_B_CURSOR_VALUE;
            this.chkValueRangeAB.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_AB_CURSOR_DIFF_VALUE;
            this.chkValueMax.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MAX_VALUE;
            this.chkValueMaxPos.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MAX_POS;
            this.chkValueMin.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MIN_VALUE;
            this.chkValueMinPos.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_MIN_POS;
            this.chkValuePtoP.Text = Properties.Resources.TS_TXT_WAVE_CURSORVAL_DISPITEM_SET_DATA_RANGE;
            this.btnOK.Text = Properties.Resources.TS_TXT_WAVE_GRAPHSET_BTN_OK;
            this.btnCancel.Text = Properties.Resources.TS_TXT_WAVE_GRAPHSET_BTN_CANCEL;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (checkBoxs.Select(x => x.Value.Checked) == null) return;

            // Cleared and refilled, so unticked items and unknown keys are removed rather than set
            // to false; readers must treat a missing key as off.
            this.displaySwitch.Clear();
            foreach (var pair in checkBoxs)
            {
                if (pair.Value.Checked == false) continue;
                this.displaySwitch[pair.Value.Name.Substring(3)] = true;
            }
            // Setting DialogResult closes a dialog shown modally and reports OK to the caller.
            this.DialogResult = DialogResult.OK;
        }
    }
}
