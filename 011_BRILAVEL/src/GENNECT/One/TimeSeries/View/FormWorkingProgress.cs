using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Modal wait window: runs the DoWork handlers on a background thread once it is shown and
    /// closes itself when they are done.
    /// </summary>
    public class FormWorkingProgress : Form
    {
        private readonly BackgroundWorker worker = new BackgroundWorker();

        /// <summary>The work to run while the window is shown.</summary>
        public event DoWorkEventHandler DoWork
        {
            add { this.worker.DoWork += value; }
            remove { this.worker.DoWork -= value; }
        }

        public FormWorkingProgress()
        {
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.ControlBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ClientSize = new Size(300, 60);
            this.Controls.Add(new ProgressBar
            {
                Location = new Point(16, 20),
                Size = new Size(268, 18),
                Style = ProgressBarStyle.Marquee,
            });
            this.worker.RunWorkerCompleted += (s, e) =>
            {
                this.DialogResult = e.Error == null ? DialogResult.OK : DialogResult.Abort;
                this.Close();
            };
            this.Shown += (s, e) => this.worker.RunWorkerAsync();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.worker.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
