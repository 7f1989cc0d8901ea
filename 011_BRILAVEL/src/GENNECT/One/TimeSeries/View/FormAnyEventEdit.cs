/*
 * Builds, in code, a dialog that shows an event's time axis mode and position and edits its
 * comment. The caller sets Mode, ModeText and Comment before showing it, and reads Comment back
 * after OK.
 */
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using static BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Comment of an arbitrary or analysis event: shows where the event is (on the wave's time axis
    /// mode) and lets the user edit its comment. The caller reads Comment after OK.
    /// </summary>
    public class FormAnyEventEdit : Form
    {
        private readonly Label lblMode;
        private readonly Label lblPosition;
        private readonly TextBox txtComment;
        /// <summary>
        /// Backing field of Mode; its setter also updates the mode label.
        /// </summary>
        private AxisMode mode;

        public FormAnyEventEdit()
        {
            this.Text = Resources.TS_TXT_COMMON_EVENT_ARBITRAL;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(400, 160);

            this.lblMode = new Label { Location = new Point(12, 14), Size = new Size(120, 20) };
            this.lblPosition = new Label { Location = new Point(140, 14), Size = new Size(248, 20), Name = "lblPosition" };
            var lblComment = new Label { Location = new Point(12, 46), Size = new Size(120, 20), Text = Resources.TS_TXT_COMMON_COMMENT };
            this.txtComment = new TextBox { Location = new Point(140, 44), Size = new Size(248, 60), Multiline = true, Name = "txtComment" };
            var btnOK = new Button { Location = new Point(226, 120), Size = new Size(78, 26), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(310, 120), Size = new Size(78, 26), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { this.lblMode, this.lblPosition, lblComment, this.txtComment, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;
            // Set through the property so the mode label has text from the start.
            this.Mode = AxisMode.Absolute;
        }

        /// <summary>Time axis mode the position is given in.</summary>
        public AxisMode Mode
        {
            get { return this.mode; }
            set
            {
                this.mode = value;
                // Any mode other than _Absolute is labelled as relative time.
                this.lblMode.Text = value == AxisMode._Absolute ? Resources.TS_TXT_TITLE_TIME_ABS : Resources.TS_TXT_TITLE_TIME_REL;
            }
        }

        /// <summary>The event's position as text.</summary>
        public string ModeText
        {
            get { return this.lblPosition.Text; }
            // Display only; the position text is neither parsed nor checked.
            set { this.lblPosition.Text = value; }
        }

        /// <summary>The event's comment.</summary>
        public string Comment
        {
            get { return this.txtComment.Text; }
            // Null becomes an empty string, so the getter never returns null.
            set { this.txtComment.Text = value ?? string.Empty; }
        }
    }
}
