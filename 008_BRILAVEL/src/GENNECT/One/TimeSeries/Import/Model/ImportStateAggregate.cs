/*
 * Import phase state whose constructor switches progress reporting to the Normal type.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    public class ImportStateAggregate : ImportState {
        public ImportStateAggregate() {
            this.ProgressType = ImportConstant.ProgressType.Normal;
        }
    }
}
