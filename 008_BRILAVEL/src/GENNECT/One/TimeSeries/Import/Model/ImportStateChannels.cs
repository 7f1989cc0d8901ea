/*
 * Import phase state that reports progress using the Intermediate progress type.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    public class ImportStateChannels : ImportState {
        public ImportStateChannels() {
            this.ProgressType = ImportConstant.ProgressType.Intermediate;
        }
    }
}
