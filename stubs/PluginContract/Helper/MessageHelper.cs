// Stand-in for the plug-in host's contract assembly "PluginContract": its message box helper.
using System.Windows.Forms;

namespace PluginContract.Helper
{
    /// <summary>
    /// Message boxes of the host's look, each returning the button the user pressed. The "Ex" forms
    /// take the owner window.
    /// </summary>
    public static class MessageHelper
    {
        public const string CaptionError = "Error";
        public const string CaptionWarning = "Warning";
        public const string CaptionInformation = "Information";

        public static DialogResult ShowMsgError(string text)
        {
            return MessageBox.Show(text, CaptionError, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public static DialogResult ShowMsgWarning_YesNo(string text)
        {
            return MessageBox.Show(text, CaptionWarning, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }

        public static DialogResult ShowMsgWarning_YesNoCancel(string text)
        {
            return MessageBox.Show(text, CaptionWarning, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);
        }

        public static DialogResult ShowMsgErrorEx(string text, IWin32Window owner)
        {
            return Show(owner, text, CaptionError, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public static DialogResult ShowMsgInformationEx_Ok(string text, IWin32Window owner)
        {
            return Show(owner, text, CaptionInformation, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        public static DialogResult ShowMsgInformationEx_OkCancel(string text, IWin32Window owner)
        {
            return Show(owner, text, CaptionInformation, MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
        }

        public static DialogResult ShowMsgWarningEx_Ok(string text, IWin32Window owner)
        {
            return Show(owner, text, CaptionWarning, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        public static DialogResult ShowMsgWarningEx_OkCancel(string text, IWin32Window owner)
        {
            return Show(owner, text, CaptionWarning, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
        }

        public static DialogResult ShowMsgWarningEx_YesNo(string text, IWin32Window owner)
        {
            return Show(owner, text, CaptionWarning, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
        }

        private static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            // A null owner (a control not yet placed on a form) shows the box without one.
            if (owner == null)
            {
                return MessageBox.Show(text, caption, buttons, icon);
            }
            return MessageBox.Show(owner, text, caption, buttons, icon);
        }
    }
}
