using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView {
    /// <summary>
    /// Demo DataGridView Column displaying status images appropriate for each cell based upon the current cell value.
    /// </summary>
    public class DataGridViewCustomIntegerStatusImageColumn : DataGridViewImageColumn {
        public override DataGridViewCell CellTemplate {
            get {
                return base.CellTemplate;
            }
        }

        /// <summary>Get the dictionary of status values and status images.</summary>
        [Description("Get the dictionary of status values and status images.")]
        [Category("Miscellaneous")]
        public Dictionary<int, Image> StatusImages { get; private set; } = new Dictionary<int, Image>();

        /// <summary>Initializes a new instance of the DataGridViewIntegerStatusImageColumn class.</summary>
        public DataGridViewCustomIntegerStatusImageColumn() {
            // The template receives this column's dictionary instance, so entries added to
            // StatusImages after construction still take effect.
            CellTemplate = new DataGridViewCustomIntegerStatusImageCell(this.StatusImages);

            // The ValueType of the column is initially null. If the column isn't bound to a data
            // source and the cell template's type can only store a single type of value, we should 
            // set the column's ValueType to that type.
            this.ValueType = this.CellTemplate.ValueType;
        }
    }
}
