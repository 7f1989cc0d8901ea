using System.Drawing;
using System.Windows.Forms;

namespace MonitoringLibrary.XViews
{
    /// <summary>
    /// A small modeless window telling what runs (a scan, a test, a save) until its owner closes
    /// it.
    /// </summary>
    public class ProgressIndicatorFrm : Form
    {
        public ProgressIndicatorFrm(string message)
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 76);
            Text = message;
            Controls.Add(new Label { Name = "labelMessage", Text = message, Location = new Point(12, 10), Size = new Size(296, 22) });
            Controls.Add(new ProgressBar { Name = "progressBar", Style = ProgressBarStyle.Marquee, Location = new Point(12, 40), Size = new Size(296, 22) });
        }
    }
}
