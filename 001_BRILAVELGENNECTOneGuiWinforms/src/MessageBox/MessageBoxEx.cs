using System.Windows.Forms;
using BRILAVEL.GENNECT.One.Gui.Winforms.Properties;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox
{
    /// <summary>
    /// Message box whose caption and icon follow the MessageBoxType category.
    /// </summary>
    public static class MessageBoxEx
    {
        public static DialogResult Show(IWin32Window owner, string text, MessageBoxType type, MessageBoxButtons buttons)
        {
            string caption;
            MessageBoxIcon icon;
            switch (type)
            {
                case MessageBoxType.Warning:
                case MessageBoxType.Exclamation:
                    caption = Resources.Txt_Warning;
                    icon = MessageBoxIcon.Warning;
                    break;
                case MessageBoxType.Error:
                case MessageBoxType.NotifyError:
                    caption = Resources.Txt_Error;
                    icon = MessageBoxIcon.Error;
                    break;
                case MessageBoxType.Confirm:
                case MessageBoxType.Question:
                    caption = Resources.Txt_Confirm;
                    icon = MessageBoxIcon.Question;
                    break;
                default:
                    caption = Resources.Txt_Information;
                    icon = MessageBoxIcon.Information;
                    break;
            }
            return System.Windows.Forms.MessageBox.Show(owner, text, caption, buttons, icon);
        }
    }
}
