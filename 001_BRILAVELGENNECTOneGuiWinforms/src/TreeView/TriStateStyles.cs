/*
 * Names two styles, Standard and Validation, as enum values 0 and 1.
 */
namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeView
{
    public enum TriStateStyles
    {
        Standard,
        Validation
    }
}
