using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ColorDialog
{
    /// <summary>
    /// Button showing a colour. A click opens a menu: Automatic (back to the colour set first,
    /// the designer's default) and MoreColors (the colour dialog). ColorText is the colour as
    /// "RRGGBB"; Changed is raised when the user picks a colour.
    /// </summary>
    public class ButtonCustomColor : System.Windows.Forms.Button
    {
        private Color mColor = Color.White;
        private Color? mDefaultColor = null;
        private readonly ContextMenuStrip menu = new ContextMenuStrip();
        private readonly ToolStripMenuItem tsmiAutomatic = new ToolStripMenuItem();
        private readonly ToolStripMenuItem tsmiMoreColors = new ToolStripMenuItem();

        /// <summary>
        /// Raised when the user picks a colour.
        /// </summary>
        public event EventHandler Changed;

        /// <summary>
        /// Text of the menu item giving back the default colour.
        /// </summary>
        [DefaultValue("Automatic")]
        public string Automatic
        {
            get { return this.tsmiAutomatic.Text; }
            set { this.tsmiAutomatic.Text = value; }
        }

        /// <summary>
        /// Text of the menu item opening the colour dialog.
        /// </summary>
        [DefaultValue("Other color")]
        public string MoreColors
        {
            get { return this.tsmiMoreColors.Text; }
            set { this.tsmiMoreColors.Text = value; }
        }

        /// <summary>
        /// Colour shown by the button.
        /// </summary>
        public Color Color
        {
            get { return this.mColor; }
            set
            {
                this.mColor = Color.FromArgb(value.R, value.G, value.B);
                if (!this.mDefaultColor.HasValue)
                {
                    this.mDefaultColor = this.mColor;
                }
                this.Invalidate();
            }
        }

        /// <summary>
        /// Colour as hexadecimal "RRGGBB".
        /// </summary>
        public string ColorText
        {
            get { return string.Format("{0:X2}{1:X2}{2:X2}", this.mColor.R, this.mColor.G, this.mColor.B); }
            set
            {
                int rgb;
                if (!string.IsNullOrEmpty(value) && int.TryParse(value.TrimStart('#'), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out rgb))
                {
                    this.Color = Color.FromArgb((rgb >> 16) & 0xFF, (rgb >> 8) & 0xFF, rgb & 0xFF);
                }
            }
        }

        public ButtonCustomColor()
        {
            this.tsmiAutomatic.Text = "Automatic";
            this.tsmiMoreColors.Text = "Other color";
            this.tsmiAutomatic.Click += this.TsmiAutomatic_Click;
            this.tsmiMoreColors.Click += this.TsmiMoreColors_Click;
            this.menu.Items.AddRange(new ToolStripItem[] { this.tsmiAutomatic, this.tsmiMoreColors });
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            this.menu.Show(this, new Point(0, this.Height));
        }

        private void TsmiAutomatic_Click(object sender, EventArgs e)
        {
            if (this.mDefaultColor.HasValue)
            {
                this.Color = this.mDefaultColor.Value;
            }
            this.Changed?.Invoke(this, EventArgs.Empty);
        }

        private void TsmiMoreColors_Click(object sender, EventArgs e)
        {
            using (ColorDialogEx dialog = new ColorDialogEx())
            {
                dialog.Color = this.mColor;
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    this.Color = dialog.Color;
                    this.Changed?.Invoke(this, EventArgs.Empty);
                }
            }
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            Rectangle rect = new Rectangle(4, 4, Math.Max(0, this.Width - 9), Math.Max(0, this.Height - 9));
            Color color = this.Enabled ? this.mColor : Color.FromArgb(
                (this.mColor.R + 255) / 2, (this.mColor.G + 255) / 2, (this.mColor.B + 255) / 2);
            using (Brush brush = new SolidBrush(color))
            {
                pevent.Graphics.FillRectangle(brush, rect);
            }
            pevent.Graphics.DrawRectangle(Pens.Gray, rect);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.menu.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
