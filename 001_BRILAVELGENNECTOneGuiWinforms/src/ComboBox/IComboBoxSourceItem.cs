namespace BRILAVEL.GENNECT.One.Gui.Winforms.ComboBox
{
    /// <summary>
    /// データソースバインディング用クラス
    /// </summary>
    public interface IComboBoxSourceItem
    {
        /// <summary>
        /// データの値
        /// </summary>
        object Value
        {
            // Value is the bound data and Display is the text shown to the user.
            get;
            set;
        }
        /// <summary>
        /// 表示文字列
        /// </summary>
        string Display
        {
            // Display is kept separate from Value, so the text shown can differ from the data.
            get;
            set;
        }
        /// <summary>
        /// 文字列化
        /// </summary>
        /// <returns></returns>
        string ToString();
    }
}
