// Stand-in for the plug-in host's contract assembly "PluginContract": a message box with a check box.
using System.Drawing;
using System.Windows.Forms;

namespace PluginContract.Helper
{
    /// <summary>
    /// A message box with one check box under the text; IsChecked gives its state after ShowDialog.
    /// An empty check box text hides the check box.
    /// </summary>
    public class MessageBoxWithCheckbox : Form
    {
        public enum MessageCheckBoxState
        {
            Checked,
            UnChecked,
        }

        private readonly CheckBox mCheckBox = new CheckBox();

        public bool IsChecked
        {
            get { return mCheckBox.Checked; }
        }

        public MessageBoxWithCheckbox(string text, string caption, string checkBoxText, MessageCheckBoxState state, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            Text = caption;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(400, 150);

            var picture = new PictureBox { Location = new Point(12, 12), Size = new Size(32, 32), SizeMode = PictureBoxSizeMode.Zoom, Image = GetIcon(icon) };
            var label = new Label { Location = new Point(56, 12), Size = new Size(332, 60), Text = text };
            mCheckBox.Location = new Point(56, 78);
            mCheckBox.Size = new Size(332, 24);
            mCheckBox.Text = checkBoxText;
            mCheckBox.Checked = state == MessageCheckBoxState.Checked;
            mCheckBox.Visible = !string.IsNullOrEmpty(checkBoxText);
            Controls.Add(picture);
            Controls.Add(label);
            Controls.Add(mCheckBox);

            int x = ClientSize.Width - 12;
            DialogResult[] results = GetResults(buttons);
            for (int i = results.Length - 1; i >= 0; i--)
            {
                var button = new Button { Size = new Size(80, 26), Text = results[i].ToString(), DialogResult = results[i] };
                x -= button.Width;
                button.Location = new Point(x, 112);
                x -= 8;
                Controls.Add(button);
                if (i == 0)
                {
                    AcceptButton = button;
                }
                if (results[i] == DialogResult.Cancel || results.Length == 1)
                {
                    CancelButton = button;
                }
            }
        }

        private static DialogResult[] GetResults(MessageBoxButtons buttons)
        {
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: return new[] { DialogResult.OK, DialogResult.Cancel };
                case MessageBoxButtons.YesNo: return new[] { DialogResult.Yes, DialogResult.No };
                case MessageBoxButtons.YesNoCancel: return new[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel };
                case MessageBoxButtons.RetryCancel: return new[] { DialogResult.Retry, DialogResult.Cancel };
                case MessageBoxButtons.AbortRetryIgnore: return new[] { DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore };
                default: return new[] { DialogResult.OK };
            }
        }

        private static Image GetIcon(MessageBoxIcon icon)
        {
            switch (icon)
            {
                case MessageBoxIcon.Error: return SystemIcons.Error.ToBitmap();
                case MessageBoxIcon.Warning: return SystemIcons.Warning.ToBitmap();
                case MessageBoxIcon.Question: return SystemIcons.Question.ToBitmap();
                case MessageBoxIcon.Information: return SystemIcons.Information.ToBitmap();
                default: return null;
            }
        }
    }
}
