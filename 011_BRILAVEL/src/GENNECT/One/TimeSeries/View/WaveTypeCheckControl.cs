/*
 * Pairs a checkbox with a preview picture for one wave channel's WaveGraphChannelParam. The
 * checkbox mirrors the parameter's Visible flag, clicking the picture opens FormWaveGraphSetting,
 * and the picture paints a sample line with the channel's pen and mark. SetParameter must run
 * before the user toggles the checkbox or Check is called, since those paths dereference the
 * parameter. Handlers are attached in Load and skipped in design mode.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Utility;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    public partial class WaveTypeCheckControl : UserControl
    {
        WaveGraphChannelParam waveGraphChannelParam;

        public string LabelText
        {
            get
            {
                return chkDraw.Text;
            }
            set
            {
                chkDraw.Text = value;
            }
        }

        public WaveGraphChannelParam WaveGraphChannelP
        {
            get
            {
                return waveGraphChannelParam;
            }
        }

        public WaveTypeCheckControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Setting Checked after Load fires ChkDraw_CheckedChanged, which writes the same Visible
        /// value back and raises CheckedChanged.
        /// </summary>
        public void SetParameter(WaveGraphChannelParam waveGraphChannelParam)
        {
            this.waveGraphChannelParam = waveGraphChannelParam;
            chkDraw.Checked = waveGraphChannelParam.Visible;
            UpdatePicture();
        }

        public void UpdatePicture()
        {
            picDraw.Invalidate();
        }

        public event EventHandler<EventArgs> CheckedChanged;

        public event EventHandler<EventArgs> Setting;

        /// <summary>
        /// Unhooks the handler so that matching the box to Enabled raises no CheckedChanged, then
        /// sets Visible directly.
        /// </summary>
        public void Check()
        {
            chkDraw.CheckedChanged -= ChkDraw_CheckedChanged;
            chkDraw.Checked = Enabled;
            chkDraw.CheckedChanged += ChkDraw_CheckedChanged;
            waveGraphChannelParam.Visible = Enabled;
        }

        /// <summary>
        /// A disabled control reports unchecked, whatever the box shows.
        /// </summary>
        public bool GetCheck()
        {
            return Enabled && chkDraw.Checked;
        }

        private void WaveTypeCheckControl_Load(object sender, EventArgs e)
        {
            // Skipped in the designer, so no handlers run there.
            if (DesignMode)
            {
                return;
            }
            picDraw.BorderStyle = BorderStyle.None;
            picDraw.Click += PicDraw_Click;
            EnabledChanged += WaveTypeCheckControl_EnabledChanged;
            chkDraw.CheckedChanged += ChkDraw_CheckedChanged;
        }

        private void ChkDraw_CheckedChanged(object sender, EventArgs e)
        {
            // Visible is updated before listeners hear of the change.
            waveGraphChannelParam.Visible = chkDraw.Checked;
            CheckedChanged?.Invoke(this, e);
        }



        private void WaveTypeCheckControl_EnabledChanged(object sender, EventArgs e)
        {
            chkDraw.Enabled = Enabled;
            picDraw.Enabled = Enabled;
        }

        private void PicDraw_Click(object sender, EventArgs e)
        {
            using (FormWaveGraphSetting dlg = new FormWaveGraphSetting(waveGraphChannelParam, LabelText))
            {

                // Setting is raised for each live update from the dialog and again on OK. The
                // handler is detached once the dialog closes.
                dlg.UpdateSetting += Dlg_UpdateSetting;
                DialogResult ret = dlg.ShowDialog();
                if (ret == DialogResult.OK)
                {
                    Setting?.Invoke(this, new EventArgs());
                }
                dlg.UpdateSetting -= Dlg_UpdateSetting;
            }
        }

        private void Dlg_UpdateSetting(object sender, EventArgs e)
        {
            Setting?.Invoke(this, new EventArgs());
            UpdatePicture();
        }

        private void PicDraw_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            int cornerRadius = 5;

            // Before SetParameter, a blank bordered box is drawn.
            if (waveGraphChannelParam == null)
            {
                Rectangle rectangle = picDraw.ClientRectangle;
                DrawingAssist.FillRoundedRectangle(g, Brushes.White, rectangle, cornerRadius);
                rectangle.Inflate(-1, -1);
                DrawingAssist.DrawRoundedRectangle(g, Pens.Black, rectangle, cornerRadius);
                return;
            }

            try
            {
                Pen pen = new Pen(waveGraphChannelParam.PenColor, (float)waveGraphChannelParam.PenWidth);
                SolidBrush brush = new SolidBrush(waveGraphChannelParam.GetMarkColor());

                Rectangle rectangle = picDraw.ClientRectangle;
                // The line endpoints are taken from the full client area before Inflate, across
                // the vertical middle.
                Point[] pt = new Point[]{
                    new Point(1, rectangle.Height / 2),
                    new Point(rectangle.Width - 1, rectangle.Height / 2),
                };
                rectangle.Inflate(-1, -1);
                // PenStyle is cast to DashStyle, so its numbering must follow that enum.
                pen.DashStyle = (DashStyle)waveGraphChannelParam.PenStyle;
                pen.Width = (float)waveGraphChannelParam.PenWidth;
                DrawingAssist.FillRoundedRectangle(g, Brushes.White, rectangle, cornerRadius);
                using (GraphicsPath path = DrawingAssist.RoundedRect(rectangle, cornerRadius))
                {
                    // Clipping to the rounded path keeps the line and marks inside the border.
                    g.SetClip(path);

                    DrawingAssist.DrawMarkLine(g, pen, waveGraphChannelParam.MarkStyle, brush,
                        waveGraphChannelParam.MarkSize, pt);

                    g.ResetClip();
                }



                // The border is drawn last so that it sits over the line ends.
                DrawingAssist.DrawRoundedRectangle(g, Pens.Black, rectangle, cornerRadius);
                brush.Dispose();
                pen.Dispose();
            }
            catch
            {

            }
        }


    }
}
