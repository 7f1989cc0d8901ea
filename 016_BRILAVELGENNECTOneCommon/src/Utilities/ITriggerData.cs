/*
 * Internal contract for a settable time, its read-only string form, and a resolution.
 */
using System;

namespace BRILAVEL.GENNECT.One.Common.Utilities
{
    interface ITriggerData
    {
        DateTime Time { get; set; }
        string TimeStr { get; }
        CommonUtility.TimeResolutionAbs TimeResolution { get; set; }
    }
}
