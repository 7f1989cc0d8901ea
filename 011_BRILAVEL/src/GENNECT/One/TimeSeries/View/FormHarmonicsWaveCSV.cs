/*
 * Asks which range of the harmonics wave to write to CSV and hands the choice back as a Select
 * value cast from the combo box index. The caller passes a flag that decides whether the A/B
 * cursor range is listed, shows the dialog modally, and reads SelectMode once Output has returned
 * OK.
 */
using System.Drawing;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Range of the harmonics wave CSV output: all samples, the displayed period, or between the
    /// A and B cursors (offered only while the A/B cursors are shown).
    /// </summary>
    public class FormHarmonicsWaveCSV : Form
    {
        /// <summary>
        /// The values equal the combo box item indices, which SelectMode relies on by casting the
        /// index directly.
        /// </summary>
        public enum Select
        {
            ALL = 0,
            AREA = 1,
            AB = 2,
        }

        private readonly ComboBox cmbRange;

        public FormHarmonicsWaveCSV(bool isCursorAB)
        {
            this.Text = Resources.TS_TXT_WAVE_CSVOUTPUT_TITLE;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(320, 96);

            var lblRange = new Label { Location = new Point(12, 16), Size = new Size(110, 20), Text = Resources.TS_TXT_WAVE_CSVOUTPUT_OUTPUT_RANGE };
            this.cmbRange = new ComboBox { Name = "cmbRange", Location = new Point(128, 12), Size = new Size(180, 24), DropDownStyle = ComboBoxStyle.DropDownList };
            this.cmbRange.Items.Add(Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_ALL);
            this.cmbRange.Items.Add(Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_DISP_PERIOD);
            // Without A/B cursors the list has two items, so the cast in SelectMode can only yield
            // ALL or AREA.
            if (isCursorAB)
            {
                this.cmbRange.Items.Add(Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_RANGE_AB_CURSOR);
            }
            // Preselecting index 0 keeps SelectMode at ALL rather than -1 when the user confirms
            // without touching the list.
            this.cmbRange.SelectedIndex = 0;
            var btnOutput = new Button { Location = new Point(128, 56), Size = new Size(86, 28), Text = Resources.TS_TXT_WAVE_CSVOUTPUT_COMBO_BTN_OUTPUT, DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(222, 56), Size = new Size(86, 28), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { lblRange, this.cmbRange, btnOutput, btnCancel });
            this.AcceptButton = btnOutput;
            this.CancelButton = btnCancel;
        }

        /// <summary>The chosen range.</summary>
        public Select SelectMode
        {
            // Index 2 maps to AB only because that item is appended last. Inserting another item
            // before it would shift the mapping.
            get { return (Select)this.cmbRange.SelectedIndex; }
        }
    }
}
