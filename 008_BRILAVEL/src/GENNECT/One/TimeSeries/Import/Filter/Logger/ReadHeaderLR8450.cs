/*
 * Handles an LR8450 header by passing the same reader and shared header to a ReadHeaderHIOKIWV
 * constructor.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Common;
using System.IO;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    public class ReadHeaderLR8450
    {
        public ReadHeaderLR8450(BinaryReader brMEM, ReadHeaderCommon rhcCommon)
        {
            // The instance is never used afterwards, so any effect comes from its constructor
            // acting on brMEM and rhcCommon.
            ReadHeaderHIOKIWV rhhhWV = new ReadHeaderHIOKIWV(brMEM, rhcCommon);
        }
    }
}
