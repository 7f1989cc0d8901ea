/*
 * Two search kinds, Text and Tag, with the values 0 and 1.
 */
namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    public enum ETextSearch
    {
        Text, Tag
    }
}
