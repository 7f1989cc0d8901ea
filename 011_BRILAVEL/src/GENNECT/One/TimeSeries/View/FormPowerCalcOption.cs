using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Option of the power calculation choice: which channels the imported record starts with
    /// (0: none set, 1: the channels of the wiring). Program turns 1 into a wiring import.
    /// </summary>
    public class FormPowerCalcOption : Form
    {
        private readonly RadioButton rbtnNone;
        private readonly RadioButton rbtnWire;

        public FormPowerCalcOption(int dataChannelType, int selectKind)
        {
            this.Text = Resources.TS_DESC_TOOLTIP_POWER_CALC;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(300, 120);

            this.rbtnNone = new RadioButton { Name = "rbtnNone", Location = new Point(16, 12), Size = new Size(268, 22), Text = Resources.TS_TXT_COMMON_NONE };
            this.rbtnWire = new RadioButton { Name = "rbtnWire", Location = new Point(16, 40), Size = new Size(268, 22), Text = Resources.TS_TXT_TITLE_CHANNEL };
            // Channels chosen by the user (select kind 2) start with none set.
            this.rbtnWire.Enabled = selectKind != 2;
            this.rbtnWire.Checked = dataChannelType == 1 && this.rbtnWire.Enabled;
            this.rbtnNone.Checked = !this.rbtnWire.Checked;
            var btnOK = new Button { Location = new Point(126, 80), Size = new Size(78, 28), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(210, 80), Size = new Size(78, 28), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { this.rbtnNone, this.rbtnWire, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;
        }

        /// <summary>0: no channels set, 1: the wiring's channels.</summary>
        public int SelectDataChannelType
        {
            get { return this.rbtnWire.Checked ? 1 : 0; }
        }
    }
}
