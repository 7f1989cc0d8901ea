/*
 * EPResource numbers Name to DevIcon as 0 to 3; ESpecialGroup fixes three negative values.
 */
namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    public enum EPResource : int
    {
        Name, Datatype, Instrument, DevIcon=3
    }

    public enum ESpecialGroup : int
    {
        DefaultSet = -9999,
        Root = -2,
        Uncategorized = -1
    }
}
