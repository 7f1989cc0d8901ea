/*
 * Each menu item has an upper-case name and a shorter alias with the same value, so the two
 * compare equal.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>Items of the plot's arbitrary-event menu.</summary>
    public enum AnyEventMode
    {
        CURSOR_ADD = 0,
        Add = CURSOR_ADD,
        CURSOR_EDIT = 1,
        Edit = CURSOR_EDIT,
        CURSOR_DEL = 2,
        Delete = CURSOR_DEL,
        CURSOR_DEL_ALL = 3,
        DeleteAll = CURSOR_DEL_ALL,
    }
}
