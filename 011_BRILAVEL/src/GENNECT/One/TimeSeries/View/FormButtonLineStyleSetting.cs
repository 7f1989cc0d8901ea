/*
 * Builds, in code, a dialog that picks a line colour and a dash style, with a preview panel that
 * redraws on every change. The combo lists DashStyle members in their numeric order, so its
 * selected index is the DashStyle value passed through LineStyle. The colour comes from a
 * ColorDialogEx and is set through the Color property so the preview refreshes.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Colour and dash style of a line (ButtonLineStyleControl in line-style mode). LineStyle is a
    /// DashStyle value, as the button draws it.
    /// </summary>
    public class FormButtonLineStyleSetting : Form
    {
        private readonly ComboBox cmbStyle;
        private readonly Panel pnlPreview;
        /// <summary>
        /// Preview and result colour; black until set.
        /// </summary>
        private Color color = Color.Black;

        public FormButtonLineStyleSetting()
        {
            this.Text = Resources.TS_TXT_LINESET_TITLE;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.ClientSize = new Size(300, 150);

            var lblColor = new Label { Location = new Point(12, 16), Size = new Size(100, 20), Text = Resources.TS_TXT_LINESET_COLOR };
            var btnColor = new Button { Location = new Point(120, 12), Size = new Size(168, 26), Text = Resources.TS_TXT_COMMON_OTHER_COLOR, Name = "btnColor" };
            var lblStyle = new Label { Location = new Point(12, 50), Size = new Size(100, 20), Text = Resources.TS_TXT_WAVE_GRAPHSET_LINE_STYLE };
            this.cmbStyle = new ComboBox { Location = new Point(120, 46), Size = new Size(168, 24), DropDownStyle = ComboBoxStyle.DropDownList, Name = "cmbStyle" };
            // Listed in numeric order Solid=0 to DashDotDot=4, so item index equals the DashStyle
            // value.
            foreach (DashStyle style in new[] { DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot })
            {
                this.cmbStyle.Items.Add(style.ToString());
            }
            this.cmbStyle.SelectedIndex = 0;
            this.pnlPreview = new Panel { Location = new Point(12, 80), Size = new Size(276, 24), BackColor = Color.White, BorderStyle = BorderStyle.FixedSingle };
            var btnOK = new Button { Location = new Point(126, 114), Size = new Size(78, 26), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(210, 114), Size = new Size(78, 26), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { lblColor, btnColor, lblStyle, this.cmbStyle, this.pnlPreview, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;

            btnColor.Click += (s, e) =>
            {
                using (var dialog = new ColorDialogEx())
                {
                    // The picker opens on the current colour; Cancel leaves it unchanged.
                    dialog.Color = this.color;
                    if (dialog.ShowDialog(this) == DialogResult.OK)
                    {
                        // Set through the property rather than the field so the preview is
                        // invalidated.
                        this.Color = dialog.Color;
                    }
                }
            };
            this.cmbStyle.SelectedIndexChanged += (s, e) => this.pnlPreview.Invalidate();
            this.pnlPreview.Paint += (s, e) =>
            {
                // A 2-pixel line with a 4-pixel margin at each end, across the vertical middle of
                // the panel.
                using (var pen = new Pen(this.color, 2f) { DashStyle = (DashStyle)this.LineStyle })
                {
                    e.Graphics.DrawLine(pen, 4, this.pnlPreview.Height / 2, this.pnlPreview.Width - 4, this.pnlPreview.Height / 2);
                }
            };
        }

        /// <summary>Line colour.</summary>
        public Color Color
        {
            get { return this.color; }
            set
            {
                this.color = value;
                this.pnlPreview.Invalidate();
            }
        }

        /// <summary>Dash style (a DashStyle value from Solid to DashDotDot).</summary>
        public int LineStyle
        {
            // No selection reads as 0 (Solid).
            get { return this.cmbStyle.SelectedIndex < 0 ? 0 : this.cmbStyle.SelectedIndex; }
            // Out-of-range values, e.g. -1 or 5, fall back to 0 (Solid).
            set { this.cmbStyle.SelectedIndex = (value >= 0 && value < this.cmbStyle.Items.Count) ? value : 0; }
        }
    }
}
