/*
 * Base state for an import phase. Its ProgressType is Message unless a subclass constructor sets
 * another type.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    public abstract class ImportState {
        public ImportConstant.ProgressType ProgressType { get; protected set; }

        public ImportState() {
            this.ProgressType = ImportConstant.ProgressType.Message;
        }
    }
}
