using System;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    /// <summary>
    /// ディレクトリツリー表示用データのインターフェース定義
    /// </summary>
    public interface IDirectoryItemData : IEquatable<IDirectoryItemData>
    {
        /// <summary>
        /// ディレクトリの種類
        /// </summary>
        TreeViewItemType ItemType { get; set; }

        /// <summary>
        /// パス
        /// </summary>
        string Path { get; set; }

        /// <summary>
        /// ファイルツリーでの表示名
        /// </summary>
        string DisplayName { get; set; }
    }
}
