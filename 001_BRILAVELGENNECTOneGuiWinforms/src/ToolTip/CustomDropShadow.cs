using System;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolTip
{
    /// <summary>
    /// Borderless window drawn behind its owner form as its drop shadow. It follows the owner's
    /// position, size and visibility; ShadowH/ShadowV move it, ShadowSpread grows or shrinks it,
    /// ShadowColor gives its colour and opacity (ShadowBlur is kept for the callers' setting; the
    /// shadow is drawn without blur).
    /// </summary>
    public class CustomDropShadow : Form
    {
        private readonly Form owner;

        public int ShadowBlur { get; set; }

        public int ShadowSpread { get; set; }

        public int ShadowH { get; set; }

        public int ShadowV { get; set; }

        public Color ShadowColor { get; set; } = Color.Black;

        public CustomDropShadow(Form owner)
        {
            this.owner = owner;
            this.FormBorderStyle = FormBorderStyle.None;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.Manual;
            this.owner.LocationChanged += this.Owner_Changed;
            this.owner.SizeChanged += this.Owner_Changed;
            this.owner.VisibleChanged += this.Owner_Changed;
        }

        protected override bool ShowWithoutActivation
        {
            get { return true; }
        }

        /// <summary>
        /// Places the shadow behind the owner again; with show, makes it visible when the owner is.
        /// </summary>
        public void RefreshShadow(bool show)
        {
            if (this.IsDisposed || this.owner.IsDisposed)
            {
                return;
            }
            this.BackColor = Color.FromArgb(this.ShadowColor.R, this.ShadowColor.G, this.ShadowColor.B);
            this.Opacity = this.ShadowColor.A / 255.0;
            Rectangle bounds = this.owner.Bounds;
            bounds.Offset(this.ShadowH, this.ShadowV);
            bounds.Inflate(this.ShadowSpread, this.ShadowSpread);
            this.Bounds = bounds;
            if (show && this.owner.Visible && !this.Visible)
            {
                this.Show();
                this.owner.BringToFront();
            }
            else if (!this.owner.Visible && this.Visible)
            {
                this.Hide();
            }
        }

        private void Owner_Changed(object sender, EventArgs e)
        {
            this.RefreshShadow(this.owner.Visible);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.owner.LocationChanged -= this.Owner_Changed;
                this.owner.SizeChanged -= this.Owner_Changed;
                this.owner.VisibleChanged -= this.Owner_Changed;
            }
            base.Dispose(disposing);
        }
    }
}
