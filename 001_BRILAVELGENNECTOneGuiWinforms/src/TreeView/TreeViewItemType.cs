/*
 * Kinds of entry in a directory tree: root, folder or file.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    /// <summary>
    /// TreeView用ディレクトリの種類
    /// </summary>
    public enum TreeViewItemType
    {
        Root,
        NormalFolder,
        NormalFile
    }
}
