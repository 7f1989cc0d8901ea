/*
 * Edits the pen and marker settings of one WaveGraphChannelParam: width, dash style, line colour,
 * marker type, size and colour, and whether the marker takes the line colour. The controls are
 * filled from the parameter on construction, while the two colours live in the penColor and
 * markColor fields, which the colour dialogs change. Every change invalidates a small preview box,
 * whose Paint handler draws a line with three markers from the current values. WriteSetting copies
 * everything into the parameter; it runs on OK and on Update, which also raises UpdateSetting.
 * Cancel writes nothing but cannot undo earlier Update writes.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Panels;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Line and marker of one harmonics wave graph (WaveTypeCheckControl). Update writes the
    /// settings into the parameter and raises UpdateSetting while the dialog stays open; OK writes
    /// them too.
    /// </summary>
    public class FormWaveGraphSetting : Form
    {
        /// <summary>
        /// The parameter belongs to the caller and is changed in place. The dialog keeps no copy to
        /// restore on cancel.
        /// </summary>
        private readonly WaveGraphChannelParam param;
        private readonly ComboBoxLineWidth cmbLineWidth;
        private readonly ComboBox cmbLineStyle;
        private readonly ComboBox cmbMarkerType;
        private readonly ComboBoxLineWidth cmbMarkerSize;
        private readonly CheckBox chkSameColor;
        private readonly Button btnMarkerColor;
        private readonly PictureBox picExample;
        /// <summary>
        /// Working copies of the colours, which reach param only through WriteSetting.
        /// </summary>
        private Color penColor;
        private Color markColor;

        /// <summary>Raised by the Update button after the settings were written.</summary>
        public event EventHandler UpdateSetting;

        public FormWaveGraphSetting(WaveGraphChannelParam param, string labelText)
        {
            this.param = param;
            this.penColor = param.PenColor;
            this.markColor = param.MarkColor;

            // When a label text is given, it is appended to the title after " - ".
            this.Text = string.IsNullOrEmpty(labelText) ? Resources.TS_TXT_WAVE_GRAPHSET_TITLE : Resources.TS_TXT_WAVE_GRAPHSET_TITLE + " - " + labelText;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(380, 330);

            var grpGraph = new GroupBox { Location = new Point(12, 8), Size = new Size(356, 116), Text = Resources.TS_TXT_WAVE_GRAPHSET_GROUP_GRAPH };
            grpGraph.Controls.Add(new Label { Location = new Point(10, 24), Size = new Size(140, 20), Text = Resources.TS_TXT_WAVE_GRAPHSET_LINE_WITDH });
            this.cmbLineWidth = new ComboBoxLineWidth { Location = new Point(160, 20), Size = new Size(180, 24), Name = "cmbLineWidth" };
            grpGraph.Controls.Add(this.cmbLineWidth);
            grpGraph.Controls.Add(new Label { Location = new Point(10, 54), Size = new Size(140, 20), Text = Resources.TS_TXT_WAVE_GRAPHSET_LINE_STYLE });
            this.cmbLineStyle = new ComboBox { Location = new Point(160, 50), Size = new Size(180, 24), DropDownStyle = ComboBoxStyle.DropDownList, Name = "cmbLineStyle" };
            // The items follow DashStyle order from Solid = 0, so the selected index is cast
            // straight to DashStyle in the preview and stored as PenStyle.
            foreach (DashStyle style in new[] { DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot })
            {
                // ToString shows the enum names, not localised text.
                this.cmbLineStyle.Items.Add(style.ToString());
            }
            grpGraph.Controls.Add(this.cmbLineStyle);
            var btnLineColor = new Button { Location = new Point(160, 80), Size = new Size(180, 26), Text = Resources.TS_TXT_WAVE_GRAPHSET_BTN_LINE_CHANGE_COLOR, Name = "btnLineColor" };
            grpGraph.Controls.Add(btnLineColor);

            var grpMarker = new GroupBox { Location = new Point(12, 130), Size = new Size(356, 142), Text = Resources.TS_TXT_WAVE_GRAPHSET_GROUP_MARKER };
            grpMarker.Controls.Add(new Label { Location = new Point(10, 24), Size = new Size(140, 20), Text = Resources.TS_TXT_WAVE_GRAPHSET_MARKER_TYPE });
            this.cmbMarkerType = new ComboBox { Location = new Point(160, 20), Size = new Size(180, 24), DropDownStyle = ComboBoxStyle.DropDownList, Name = "cmbMarkerType" };
            // Same numbering as DrawingAssist.DrawMark: 0 none, 1 circle ... 10 asterisk.
            this.cmbMarkerType.Items.AddRange(new object[]
            {
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_NONE,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_CIRCLE,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_SQUARE,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_TRIANGLE,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_CLOSS,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_PLUS,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_STAR,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_MINUS,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_INVERTED_TRIANGLE,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_DIAMOND,
                Resources.TS_TXT_WAVE_GRAPHSET_LIST_MARKER_ASTERISK,
            });
            grpMarker.Controls.Add(this.cmbMarkerType);
            grpMarker.Controls.Add(new Label { Location = new Point(10, 54), Size = new Size(140, 20), Text = Resources.TS_TXT_WAVE_GRAPHSET_MARKER_SIZE });
            this.cmbMarkerSize = new ComboBoxLineWidth { Location = new Point(160, 50), Size = new Size(180, 24), Name = "cmbMarkerSize" };
            grpMarker.Controls.Add(this.cmbMarkerSize);
            this.chkSameColor = new CheckBox { Location = new Point(10, 80), Size = new Size(330, 22), Text = Resources.TS_TXT_WAVE_GRAPHSET_SAME_GRAPH_COLOR, Name = "chkSameColor" };
            grpMarker.Controls.Add(this.chkSameColor);
            this.btnMarkerColor = new Button { Location = new Point(160, 106), Size = new Size(180, 26), Text = Resources.TS_TXT_WAVE_GRAPHSET_BTN_MARKER_CHANGE_COLOR, Name = "btnMarkerColor" };
            grpMarker.Controls.Add(this.btnMarkerColor);

            var lblExample = new Label { Location = new Point(12, 286), Size = new Size(70, 20), Text = Resources.TS_TXT_WAVE_GRAPHSET_DISP_EXAMPLE };
            this.picExample = new PictureBox { Location = new Point(84, 280), Size = new Size(100, 34), BackColor = Color.White, BorderStyle = BorderStyle.FixedSingle };
            var btnUpdate = new Button { Location = new Point(190, 284), Size = new Size(58, 26), Text = Resources.TS_TXT_WAVE_GRAPHSET_BTN_UPDATE, Name = "btnUpdate" };
            var btnOK = new Button { Location = new Point(252, 284), Size = new Size(56, 26), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(312, 284), Size = new Size(56, 26), Text = Resources.TS_TXT_HARMGRAPH_SET_BTN_CANCEL, DialogResult = DialogResult.Cancel };
            this.Controls.AddRange(new Control[] { grpGraph, grpMarker, lblExample, this.picExample, btnUpdate, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;

            this.cmbLineWidth.Value = param.PenWidth;
            // Stored indices outside 0..4 fall back to Solid, because an out-of-range
            // SelectedIndex would throw. For example, PenStyle 7 shows as Solid and is saved as 0
            // on the next write.
            this.cmbLineStyle.SelectedIndex = (param.PenStyle >= 0 && param.PenStyle < this.cmbLineStyle.Items.Count) ? param.PenStyle : 0;
            // The marker list has 11 entries, so only MarkStyle 0..10 is shown as stored; any
            // other value becomes none.
            this.cmbMarkerType.SelectedIndex = (param.MarkStyle >= 0 && param.MarkStyle < this.cmbMarkerType.Items.Count) ? param.MarkStyle : 0;
            this.cmbMarkerSize.Value = param.MarkSize;
            this.chkSameColor.Checked = param.IsSameColorGraph;
            // The marker colour button is enabled only while the marker does not share the line
            // colour.
            this.btnMarkerColor.Enabled = !param.IsSameColorGraph;

            // The lambdas pass the fields by ref, so a confirmed colour lands directly in penColor
            // or markColor.
            btnLineColor.Click += (s, e) => this.PickColor(ref this.penColor);
            this.btnMarkerColor.Click += (s, e) => this.PickColor(ref this.markColor);
            this.chkSameColor.CheckedChanged += (s, e) =>
            {
                this.btnMarkerColor.Enabled = !this.chkSameColor.Checked;
                this.picExample.Invalidate();
            };
            // One shared handler redraws the preview. The width and size boxes are watched through
            // TextChanged and the two lists through SelectedIndexChanged.
            EventHandler redraw = (s, e) => this.picExample.Invalidate();
            this.cmbLineWidth.TextChanged += redraw;
            this.cmbLineStyle.SelectedIndexChanged += redraw;
            this.cmbMarkerType.SelectedIndexChanged += redraw;
            this.cmbMarkerSize.TextChanged += redraw;
            this.picExample.Paint += this.PicExample_Paint;
            btnUpdate.Click += (s, e) =>
            {
                this.WriteSetting();
                this.UpdateSetting?.Invoke(this, EventArgs.Empty);
            };
            // Enter reaches this handler too, because AcceptButton performs a click on this
            // button, so param is written on every confirm.
            btnOK.Click += (s, e) => this.WriteSetting();
        }

        /// <summary>
        /// Opens the dialog at the current colour. The ref target and the preview change only when
        /// the user confirms.
        /// </summary>
        private void PickColor(ref Color color)
        {
            using (var dialog = new ColorDialogEx())
            {
                dialog.Color = color;
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    color = dialog.Color;
                    this.picExample.Invalidate();
                }
            }
        }

        private int LineWidth
        {
            // A value of 0 or below becomes 1, so both the preview pen and the stored width are at
            // least 1.
            get { return this.cmbLineWidth.Value > 0 ? this.cmbLineWidth.Value : 1; }
        }

        private int MarkerSize
        {
            // Same floor for the marker size: for example, 0 in the box draws and stores 1.
            get { return this.cmbMarkerSize.Value > 0 ? this.cmbMarkerSize.Value : 1; }
        }

        /// <summary>
        /// Copies the current choices into param. PenStyle and MarkStyle take SelectedIndex as it
        /// is; the constructor always sets an index, and a drop-down list cannot be cleared by the
        /// user.
        /// </summary>
        private void WriteSetting()
        {
            this.param.PenWidth = this.LineWidth;
            this.param.PenStyle = this.cmbLineStyle.SelectedIndex;
            this.param.PenColor = this.penColor;
            this.param.MarkStyle = this.cmbMarkerType.SelectedIndex;
            this.param.MarkSize = this.MarkerSize;
            this.param.MarkColor = this.markColor;
            // MarkColor is written even while same-colour is on, so the marker's own colour is
            // kept if the box is unchecked later.
            this.param.IsSameColorGraph = this.chkSameColor.Checked;
        }

        private void PicExample_Paint(object sender, PaintEventArgs e)
        {
            Rectangle rect = this.picExample.ClientRectangle;
            // Three points lie across the vertical middle: 4 pixels in from each side and at the
            // centre. For a 98 x 32 client area they are (4,16), (49,16) and (94,16).
            Point[] points = new Point[] { new Point(4, rect.Height / 2), new Point(rect.Width / 2, rect.Height / 2), new Point(rect.Width - 4, rect.Height / 2) };
            // Math.Max keeps an index of -1 from being cast to DashStyle, falling back to Solid.
            using (var pen = new Pen(this.penColor, this.LineWidth) { DashStyle = (DashStyle)Math.Max(0, this.cmbLineStyle.SelectedIndex) })
            using (var brush = new SolidBrush(this.chkSameColor.Checked ? this.penColor : this.markColor))
            {
                // The marker fill takes the line colour while same-colour is checked, as the saved
                // IsSameColorGraph flag does. The type index uses the cmbMarkerType numbering.
                DrawingAssist.DrawMarkLine(e.Graphics, pen, Math.Max(0, this.cmbMarkerType.SelectedIndex), brush, this.MarkerSize, points);
            }
        }
    }
}
