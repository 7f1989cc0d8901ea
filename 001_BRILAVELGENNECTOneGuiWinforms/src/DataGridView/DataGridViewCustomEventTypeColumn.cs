/*
 * Sets up a text box column for event type values: the constructor installs a
 * DataGridViewCustomEventTypeCell template whose style formats values through
 * CloudEventTypeFormatter.Default.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView {
    /// <summary>
    /// CloudEventTypeを編集するカラム
    /// </summary>
    public class DataGridViewCustomEventTypeColumn:DataGridViewCustomWatermarkTextBoxColumn {

        public override System.Windows.Forms.DataGridViewCell CellTemplate {
            get {
                return base.CellTemplate;
            }
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        public DataGridViewCustomEventTypeColumn() {
            this.CellTemplate = new DataGridViewCustomEventTypeCell();
            // The provider and the empty format string are set on the template's style, so cells
            // created from the template carry both.
            this.CellTemplate.Style.FormatProvider = CloudEventTypeFormatter.Default;
            this.CellTemplate.Style.Format = string.Empty;
        }
    }
}
