/*
 * Check states for tree nodes, where Unchecked and CHECKED share the values of UnChecked and
 * Checked.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    public enum CheckedState
    {
        UnInitialized = -1,
        UnChecked = 0,
        Checked = 1,
        Mixed = 2,
        // spellings the import dialogs (008) use
        Unchecked = UnChecked,
        CHECKED = Checked
    }
}
