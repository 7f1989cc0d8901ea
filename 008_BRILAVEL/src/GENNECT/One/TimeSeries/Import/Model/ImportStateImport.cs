/*
 * Import phase state that reports progress with the Normal type.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    public class ImportStateImport : ImportState {
        public ImportStateImport() {
            this.ProgressType = ImportConstant.ProgressType.Normal;
        }
    }
}
