/*
 * Filter kinds from Date to Reset, numbered 0 to 5 in order.
 */
using System;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    /// <summary> フィルタタイプ </summary>
    public enum EFilterType
    {
        Date,
        Type,
        Instrument,
        Text,
        Tag,
        Reset,
    };
}
