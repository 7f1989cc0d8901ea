using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView {
    /// <summary>
    /// This image cell current cell value holds a status value from which we display an appropriate image.
    /// </summary>
    public class DataGridViewCustomIntegerStatusImageCell : DataGridViewImageCell {
        /// <summary>
        /// This sentinel stands for a missing or unparsable value, so such cells show the image
        /// stored under this key, or no image if there is none.
        /// </summary>
        private const int DEFAULT_IMAGE_INDEX = -99999;

        /// <summary>For our implementation of DataGridViewStatusImageColumn we use only integers</summary>
        public override Type ValueType {
            get {
                return base.ValueType;
            }
        }

        /// <summary>On a new row, use the "missing image" value</summary>
        public override object DefaultNewRowValue {
            get {
                return DEFAULT_IMAGE_INDEX;
            }
        }

        /// <summary>Gets or sets the dictionary of allowable status values and their associated status images.</summary>
        public Dictionary<int, Image> StatusImages { get; private set; }

        /// <summary>Initializes a new instance of the DataGridViewIntegerStatusImageCell class.</summary>
        public DataGridViewCustomIntegerStatusImageCell() {
            // A cell built with this constructor has a null StatusImages, and GetFormattedValue
            // then throws on its first use.
            this.ValueType = typeof(int);
        }

        /// <summary>Initializes a new instance of the DataGridViewIntegerStatusImageCell class.</summary>
        /// <param name="statusImages">Dictionary of allowable status values and their associated status images.</param>
        internal DataGridViewCustomIntegerStatusImageCell(Dictionary<int, Image> statusImages) {
            this.ValueType = typeof(int);
            this.StatusImages = statusImages;
        }

        public override object Clone() {
            DataGridViewCustomIntegerStatusImageCell dataGridViewCell = (DataGridViewCustomIntegerStatusImageCell)base.Clone();
            // The clone shares the same dictionary instance rather than receiving a copy, so all
            // cells follow later edits made to the column's dictionary.
            dataGridViewCell.StatusImages = this.StatusImages;
            return dataGridViewCell;
        }

        /// <summary>Returns the image that represents the current value of the cell.</summary>
        /// <remarks>Called when the contents of the cell are required for painting, or when the contents are needed to perform another operation, 
        /// such as putting the contents on the Clipboard.</remarks>
        protected override object GetFormattedValue(object value, 
            int rowIndex, 
            ref DataGridViewCellStyle cellStyle, 
            TypeConverter valueTypeConverter, 
            TypeConverter formattedValueTypeConverter, 
            DataGridViewDataErrorContexts context) {
            // The value is parsed from its string form, so an int, a long or a numeric string all
            // work; null or anything that does not parse falls back to the sentinel.
            if (value == null || !int.TryParse(value.ToString(), out int iValue)) {
                iValue = DataGridViewCustomIntegerStatusImageCell.DEFAULT_IMAGE_INDEX;
            }
            Image image = null;
            // A value with no entry in the dictionary gives a null image, and the cell then shows
            // nothing.
            if (this.StatusImages.ContainsKey(iValue)) {
                image = this.StatusImages[iValue];
            }
            return image;
        }
    }
}
