using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
    /// <summary>
    /// Check box column drawn with images: CheckedImage/UncheckedImage, and the Disabled* images
    /// for read-only cells.
    /// </summary>
    public class DataGridViewCustomCheckBoxColumn : DataGridViewCheckBoxColumn
    {
        public Image CheckedImage { get; set; }

        public Image UncheckedImage { get; set; }

        public Image DisabledCheckedImage { get; set; }

        public Image DisabledUncheckedImage { get; set; }

        public DataGridViewCustomCheckBoxColumn()
        {
            this.CellTemplate = new DataGridViewCustomCheckBoxCell();
        }

        public override object Clone()
        {
            var cloned = (DataGridViewCustomCheckBoxColumn)base.Clone();
            cloned.CheckedImage = this.CheckedImage;
            cloned.UncheckedImage = this.UncheckedImage;
            cloned.DisabledCheckedImage = this.DisabledCheckedImage;
            cloned.DisabledUncheckedImage = this.DisabledUncheckedImage;
            return cloned;
        }
    }

    /// <summary>
    /// Check box cell painted with the images of its DataGridViewCustomCheckBoxColumn.
    /// </summary>
    public class DataGridViewCustomCheckBoxCell : DataGridViewCheckBoxCell
    {
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates elementState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            var column = this.OwningColumn as DataGridViewCustomCheckBoxColumn;
            bool isChecked = formattedValue is CheckState state ? state == CheckState.Checked : (formattedValue is bool b && b);
            bool isReadOnly = (elementState & DataGridViewElementStates.ReadOnly) != 0;
            Image image = null;
            if (column != null)
            {
                image = isChecked
                    ? (isReadOnly ? column.DisabledCheckedImage : column.CheckedImage)
                    : (isReadOnly ? column.DisabledUncheckedImage : column.UncheckedImage);
            }
            if (image == null)
            {
                base.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
                return;
            }
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle,
                paintParts & ~(DataGridViewPaintParts.ContentForeground | DataGridViewPaintParts.ContentBackground));
            int size = System.Math.Min(System.Math.Min(image.Width, cellBounds.Width - 2), cellBounds.Height - 2);
            var rect = new Rectangle(cellBounds.X + (cellBounds.Width - size) / 2, cellBounds.Y + (cellBounds.Height - size) / 2, size, size);
            graphics.DrawImage(image, rect);
        }
    }
}
