using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.View
{
    /// <summary>
    /// Modeless window telling the user that logging is starting or stopping; FormMain changes its
    /// Message while it is shown and hides it when the step is over.
    /// </summary>
    public class FormProgressIndicator : Form
    {
        private readonly Label lblMessage;
        private readonly ProgressBar progressBar;

        public FormProgressIndicator(string message)
        {
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.ControlBox = false;
            this.ShowInTaskbar = false;
            this.ClientSize = new Size(360, 100);

            this.lblMessage = new Label
            {
                AutoSize = false,
                Location = new Point(16, 12),
                Size = new Size(328, 44),
                TextAlign = ContentAlignment.MiddleLeft,
            };
            this.progressBar = new ProgressBar
            {
                Location = new Point(16, 64),
                Size = new Size(328, 18),
                Style = ProgressBarStyle.Marquee,
            };
            this.Controls.Add(this.lblMessage);
            this.Controls.Add(this.progressBar);
            this.Message = message;
        }

        /// <summary>Text shown in the window.</summary>
        public string Message
        {
            get { return this.lblMessage.Text; }
            set
            {
                this.lblMessage.Text = value;
                this.lblMessage.Refresh();
            }
        }
    }
}
