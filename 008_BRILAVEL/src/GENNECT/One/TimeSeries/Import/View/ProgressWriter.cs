/*
 * Pushes progress percentages and status text to either a Forms ProgressBar and Label pair or a
 * ToolStrip bar and status label pair. The constructor that is called decides which pair is set;
 * the other pair stays null and is skipped by null checks.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.View
{
    using System.Windows.Forms;

    /// <summary>
    /// Progress Write
    /// </summary>
    public class ProgressWriter
    {
        public ProgressWriter(ProgressBar pgBar, Label lblBar)
        {
            this.pgBar = pgBar;
            this.lblBar = lblBar;
        }

        /// <summary>
        /// Each constructor sets only its own pair, so both pairs are never active on one instance.
        /// </summary>
        public ProgressWriter(ToolStripProgressBar pgBar, ToolStripStatusLabel lblBar)
        {
            this.pgBarToolStrip = pgBar;
            this.lblBarToolStrip = lblBar;
        }

        /// <summary>
        /// Update Progress Value
        /// </summary>
        /// <param name="percent"></param>
        public void UpdateProgress(int percent)
        {
            // Setting ProgressBar.Value outside its Minimum..Maximum range throws
            // ArgumentOutOfRangeException, so callers must pass a percent within the bar's range.
            if (this.pgBar != null)
            {
                this.pgBar.Value = percent;
            }
            if (this.pgBarToolStrip != null)
            {
                this.pgBarToolStrip.Value = percent;
            }
        }

        /// <summary>
        /// Update Progress Message
        /// </summary>
        /// <param name="message"></param>
        public void UpdateProgress(string message)
        {
            if (this.pgBar != null)
            {
                this.lblBar.Text = message;
            }
            if (this.pgBarToolStrip != null)
            {
                this.lblBarToolStrip.Text = message;
            }
        }

        /// <summary>
        /// Update Progress Message And Percentage
        /// </summary>
        /// <param name="message"></param>
        /// <param name="percent"></param>
        public void UpdateProgress(string message, int percent)
        {
            // The text is updated before the bar value.
            this.UpdateProgress(message);
            this.UpdateProgress(percent);
        }

        private ProgressBar pgBar;
        private ToolStripProgressBar pgBarToolStrip;
        private Label lblBar;
        private ToolStripStatusLabel lblBarToolStrip;
    }
}
