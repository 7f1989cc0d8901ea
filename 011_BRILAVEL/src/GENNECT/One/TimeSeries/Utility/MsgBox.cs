/*
 * Static helpers that show message boxes captioned with the localized software name, using the
 * Information, Warning or Error icon. Show passes its text unchanged. Warning and Error first look
 * the text up through HGLanguageController and then TransManager, and then format it with the
 * given arguments. Every helper reduces the user's answer to OK or None.
 */
using System.Windows.Forms;
using BRILAVEL.GENNECT.CommunicationLib;
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using BRILAVEL.GENNECT.One.TimeSeries.Properties;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility
{
    /// <summary>
    /// メッセージボックスのクラス
    /// </summary>
    public class MsgBox
    {

        /// <summary>
        /// Messageボックスを表示
        /// </summary>
        /// <param name="text">文字列</param>
        /// <returns>ボタン操作</returns>
        public static DialogResult Show(MessageBoxButtons buttons, string text)
        {
            // Any result other than OK, including Yes, No or Cancel, is returned as None.
            if (MessageBox.Show(text,
                        Resources.SW_NAME,
                        buttons,
                        MessageBoxIcon.Information,
                        MessageBoxDefaultButton.Button1) == DialogResult.OK)
            {
                return DialogResult.OK;
            }
            else
                return DialogResult.None;
        }

        /// <summary>
        /// Warningボックスを表示
        /// </summary>
        /// <param name="text">文字列</param>
        /// <returns>ボタン操作</returns>
        public static DialogResult Warning(MessageBoxButtons buttons, string text, params object[] args)
        {
            // When the language controller answers, its translation replaces the text. The result
            // still goes through TransManager and string.Format, so any braces in it act as format
            // placeholders.
            if (HGLanguageController.GetInstance().Respond(out string messageTranslate, text))
            {
                text = messageTranslate;
            }

            if (MessageBox.Show(string.Format(TransManager.GetTranslate(text), args),
                        Resources.SW_NAME,
                        buttons,
                        MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button1) == DialogResult.OK)
                return DialogResult.OK;
            else
                return DialogResult.None;
        }

        /// <summary>
        /// Errorボックスを表示
        /// </summary>
        /// <param name="text">文字列</param>
        /// <returns>ボタン操作</returns>
        public static DialogResult Error(MessageBoxButtons buttons, string text, params object[] args)
        {
            // This uses the same translation chain as Warning; only the icon differs.
            if (HGLanguageController.GetInstance().Respond(out string messageTranslate, text))
            {
                text = messageTranslate;
            }

            if (MessageBox.Show(string.Format(TransManager.GetTranslate(text), args),
                                    Resources.SW_NAME,
                                    buttons,
                                    MessageBoxIcon.Error,
                                    MessageBoxDefaultButton.Button1) == DialogResult.OK)
                return DialogResult.OK;
            return DialogResult.None;
        }
    }
}
