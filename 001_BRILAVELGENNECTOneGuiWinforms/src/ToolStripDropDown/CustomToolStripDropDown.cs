/*
 * Shows any control as a pop-up under an anchor control. The constructor hosts the content as the
 * dropdown's item and ties the dropdown's disposal to the content's. Show sizes the dropdown to
 * the content and places it below the anchor, moved to stay inside the screen's working area.
 * Opening is cancelled once the content is disposed, and on opening the content receives focus.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToolStripDropDown
{
    /// <summary>
    /// ツールストリップドロップダウンを操作
    /// </summary>
    public class CustomToolStripDropDown : System.Windows.Forms.ToolStripDropDown
    {
        private Control m_container;
        private ToolStripControlHost m_host;
        private System.ComponentModel.IContainer components;

        public CustomToolStripDropDown(Control control)
        {
            InitializeComponent();
            this.m_container = control;
            m_host = new ToolStripControlHost(control);
            Items.Add(m_host);
            control.Location = System.Drawing.Point.Empty;
            // Once the content is disposed, the dropdown disposes itself.
            control.Disposed += (sender, e) => { control = null; this.Dispose(true); return; };
        }

        public void Show(Control control)
        {
            try
            {
                if (control == null) throw new ArgumentNullException("control");
                // The size is copied on each call, so content resized between shows is honoured.
                Size = m_container.Size;
                Show(control, control.ClientRectangle);
            }
            catch (Exception ex)
            {
                // Errors, including a null anchor, only go to debug output, and the caller gets no
                // exception.
                System.Diagnostics.Debug.Write(ex.GetType().ToString() + " " + ex.Message + "\r\n" + ex.StackTrace);
            }
        }

        private void Show(Control control, System.Drawing.Rectangle area)
        {
            if (control == null) return;
            // Bottom-left of the area in screen coordinates; an area 0,0 100x20 gives client point
            // (0,20).
            System.Drawing.Point p = control.PointToScreen(new System.Drawing.Point(area.Left, area.Top + area.Height));
            System.Drawing.Rectangle r = Screen.FromControl(control).WorkingArea;
            // Right overflow moves the pop-up left so it ends at the working area's edge: area
            // right 1920, X 1800, width 300 gives X 1620.
            if (p.X + Size.Width > r.Left + r.Width) p.X = r.Left + r.Width - Size.Width;
            // Bottom overflow flips it above the area: Y 1000, height 200, area height 20 gives
            // 780, so its bottom meets the area's top at 980.
            if (p.Y + Size.Height > r.Top + r.Height) p.Y = p.Y - (Size.Height + area.Height);
            // Show with a direction takes a point relative to the control, so the screen point is
            // converted back.
            p = control.PointToClient(p);
            Show(control, p, ToolStripDropDownDirection.BelowRight);
        }

        protected override void OnOpening(CancelEventArgs e)
        {
            if (m_container.IsDisposed || m_container.Disposing)
                e.Cancel = true;
            else
                base.OnOpening(e);
        }

        protected override void OnOpened(EventArgs e)
        {
            // Keyboard input goes to the content rather than the anchor.
            m_container.Focus();
            base.OnOpened(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// コンポーネント初期化
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
