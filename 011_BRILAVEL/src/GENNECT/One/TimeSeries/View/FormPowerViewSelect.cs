/*
 * Offers four radio buttons for the kind of power calculation pane: an 8-channel vector, a
 * 3-channel vector, a bar graph or a list. SelectFormType maps the checked one to a
 * FormPowerCalc.FormType. The 8-channel vector is checked at start, and since all buttons sit
 * directly on the form they form a single radio group.
 */
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Kind of pane to add to the power calculation window: vector of 8 or 3 channels, bar graph
    /// or list.
    /// </summary>
    public class FormPowerViewSelect : Form
    {
        private readonly RadioButton rbtnVector8;
        private readonly RadioButton rbtnVector3;
        private readonly RadioButton rbtnBar;
        private readonly RadioButton rbtnList;

        public FormPowerViewSelect()
        {
            this.Text = Resources.TS_TXT_HARMADDTAB_TITLE;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(330, 176);

            // The two vector entries share the vector tab text and differ only in the appended
            // channel count.
            this.rbtnVector8 = new RadioButton { Name = "rbtnVector8", Location = new Point(16, 12), Size = new Size(298, 22), Text = Resources.TS_TXT_HARMVECTOR_TABNAME + " (8CH)", Checked = true };
            this.rbtnVector3 = new RadioButton { Name = "rbtnVector3", Location = new Point(16, 40), Size = new Size(298, 22), Text = Resources.TS_TXT_HARMVECTOR_TABNAME + " (3CH)" };
            // Bar and list are 228 pixels wide against 298 for the vector entries; their labels
            // carry no channel-count suffix.
            this.rbtnBar = new RadioButton { Name = "rbtnBar", Location = new Point(16, 68), Size = new Size(228, 22), Text = Resources.TS_TXT_HARMBAR_TABNAME };
            this.rbtnList = new RadioButton { Name = "rbtnList", Location = new Point(16, 96), Size = new Size(228, 22), Text = Resources.TS_TXT_HARMLIST_TABNAME };
            // Enter confirms and Escape cancels, and SelectFormType is read by the caller after an
            // OK result.
            var btnOK = new Button { Location = new Point(156, 136), Size = new Size(78, 28), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(240, 136), Size = new Size(78, 28), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { this.rbtnVector8, this.rbtnVector3, this.rbtnBar, this.rbtnList, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;
        }

        /// <summary>The chosen kind of pane.</summary>
        public FormPowerCalc.FormType SelectFormType
        {
            get
            {
                // The order of the tests does not matter, since only one button can be checked.
                // VECTOR8 is the fallback and is also what a checked rbtnVector8 reaches.
                if (this.rbtnVector3.Checked)
                {
                    return FormPowerCalc.FormType.VECTOR3;
                }
                if (this.rbtnBar.Checked)
                {
                    return FormPowerCalc.FormType.BARGRAPH;
                }
                if (this.rbtnList.Checked)
                {
                    return FormPowerCalc.FormType.LIST;
                }
                return FormPowerCalc.FormType.VECTOR8;
            }
        }
    }
}
