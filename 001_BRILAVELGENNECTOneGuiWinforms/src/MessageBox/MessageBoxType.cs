/*
 * Display categories for a message box, from information to question, plus two notification kinds.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.MessageBox
{
    /// <summary>
    /// メッセージボックスの表示カテゴリの定義
    /// </summary>
    public enum MessageBoxType
    {
        Information,
        Warning,
        Error,
        Confirm,
        Exclamation,
        Question,
        NotifyInfomation,
        NotifyError
    }
}
