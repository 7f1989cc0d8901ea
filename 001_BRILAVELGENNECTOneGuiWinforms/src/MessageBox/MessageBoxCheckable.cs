using System;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox
{
    /// <summary>
    /// Message box with a check box under the message (e.g. "also stop the instruments").
    /// ShowDialog gives the button pressed; IsChecked the check box after closing.
    /// </summary>
    public class MessageBoxCheckable : Form
    {
        /// <summary>
        /// State of the check box when the box opens.
        /// </summary>
        public enum MessageCheckBoxState
        {
            Unchecked,
            Checked
        }

        private readonly CheckBox chkOption = new CheckBox();

        /// <summary>
        /// The check box's state.
        /// </summary>
        public bool IsChecked
        {
            get { return this.chkOption.Checked; }
        }

        public MessageBoxCheckable(string message, string caption, string checkBoxText, MessageCheckBoxState state, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            this.Text = caption;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.Padding = new Padding(12);

            var layout = new TableLayoutPanel { AutoSize = true, ColumnCount = 2, RowCount = 3, Dock = DockStyle.Fill };
            Icon systemIcon = IconOf(icon);
            if (systemIcon != null)
            {
                layout.Controls.Add(new PictureBox { Image = systemIcon.ToBitmap(), Size = new Size(32, 32), Margin = new Padding(0, 0, 12, 0) }, 0, 0);
            }
            layout.Controls.Add(new Label { Text = message, AutoSize = true, MaximumSize = new Size(400, 0), Margin = new Padding(0, 8, 0, 12) }, 1, 0);

            this.chkOption.Text = checkBoxText;
            this.chkOption.AutoSize = true;
            this.chkOption.Checked = state == MessageCheckBoxState.Checked;
            layout.Controls.Add(this.chkOption, 1, 1);

            var buttonPanel = new FlowLayoutPanel { AutoSize = true, FlowDirection = FlowDirection.RightToLeft, Dock = DockStyle.Fill, Margin = new Padding(0, 12, 0, 0) };
            foreach (DialogResult result in ResultsOf(buttons))
            {
                var button = new System.Windows.Forms.Button { Text = result.ToString(), DialogResult = result };
                buttonPanel.Controls.Add(button);
                if (result == DialogResult.Cancel || result == DialogResult.No && this.CancelButton == null)
                {
                    this.CancelButton = button;
                }
            }
            // the first button of the set is the default one
            if (buttonPanel.Controls.Count > 0)
            {
                this.AcceptButton = (IButtonControl)buttonPanel.Controls[buttonPanel.Controls.Count - 1];
            }
            layout.Controls.Add(buttonPanel, 0, 2);
            layout.SetColumnSpan(buttonPanel, 2);
            this.Controls.Add(layout);
        }

        private static Icon IconOf(MessageBoxIcon icon)
        {
            switch (icon)
            {
                case MessageBoxIcon.Error: return SystemIcons.Error;
                case MessageBoxIcon.Warning: return SystemIcons.Warning;
                case MessageBoxIcon.Question: return SystemIcons.Question;
                case MessageBoxIcon.Information: return SystemIcons.Information;
                default: return null;
            }
        }

        // buttons in reverse order: the flow panel lays them out right to left
        private static DialogResult[] ResultsOf(MessageBoxButtons buttons)
        {
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: return new[] { DialogResult.Cancel, DialogResult.OK };
                case MessageBoxButtons.YesNo: return new[] { DialogResult.No, DialogResult.Yes };
                case MessageBoxButtons.YesNoCancel: return new[] { DialogResult.Cancel, DialogResult.No, DialogResult.Yes };
                case MessageBoxButtons.RetryCancel: return new[] { DialogResult.Cancel, DialogResult.Retry };
                case MessageBoxButtons.AbortRetryIgnore: return new[] { DialogResult.Ignore, DialogResult.Retry, DialogResult.Abort };
                default: return new[] { DialogResult.OK };
            }
        }
    }
}
