/*
 * Offers three radio buttons for the kind of harmonics graph tab. SelectFormType maps the checked
 * one to a FormHarmonicsGraph.FormType, and the caller reads it after the dialog closes. All three
 * buttons sit directly on the form, so they form one group and only one can be checked at a time.
 */
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Kind of tab to add to the harmonics graph window: bar graph, vector or list.
    /// </summary>
    public class FormPW336XViewSelect : Form
    {
        private readonly RadioButton rbtnBar;
        private readonly RadioButton rbtnVector;
        private readonly RadioButton rbtnList;

        public FormPW336XViewSelect()
        {
            this.Text = Resources.TS_TXT_HARMADDTAB_TITLE;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(260, 150);

            // Checked at start, so the dialog returns a valid kind even if the user just presses
            // OK.
            this.rbtnBar = new RadioButton { Name = "rbtnBar", Location = new Point(16, 12), Size = new Size(228, 22), Text = Resources.TS_TXT_HARMBAR_TABNAME, Checked = true };
            this.rbtnVector = new RadioButton { Name = "rbtnVector", Location = new Point(16, 40), Size = new Size(228, 22), Text = Resources.TS_TXT_HARMVECTOR_TABNAME };
            this.rbtnList = new RadioButton { Name = "rbtnList", Location = new Point(16, 68), Size = new Size(228, 22), Text = Resources.TS_TXT_HARMLIST_TABNAME };
            // Enter confirms and Escape cancels. SelectFormType is meaningful to the caller only
            // after an OK result.
            var btnOK = new Button { Location = new Point(86, 110), Size = new Size(78, 28), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(170, 110), Size = new Size(78, 28), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { this.rbtnBar, this.rbtnVector, this.rbtnList, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;
        }

        /// <summary>The chosen kind of tab.</summary>
        public FormHarmonicsGraph.FormType SelectFormType
        {
            get
            {
                // Vector and list are tested explicitly. Anything else, the bar button included,
                // falls through to BARGRAPH.
                if (this.rbtnVector.Checked)
                {
                    return FormHarmonicsGraph.FormType.VECTOR;
                }
                if (this.rbtnList.Checked)
                {
                    return FormHarmonicsGraph.FormType.LIST;
                }
                return FormHarmonicsGraph.FormType.BARGRAPH;
            }
        }
    }
}
