/*
 * Starting import phase state that reports progress with the Intermediate type.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    public class ImportStateInit : ImportState {
        public ImportStateInit() {
            this.ProgressType = ImportConstant.ProgressType.Intermediate;
        }
    }
}
