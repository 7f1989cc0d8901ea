using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
    /// <summary>
    /// Check box column drawn with images: CheckedImage/UncheckedImage, and the Disabled* images
    /// for read-only or disabled cells. CheckBoxVisible false draws no check box at all.
    /// </summary>
    public class DataGridViewCustomCheckBoxColumn : DataGridViewCheckBoxColumn
    {
        public bool CheckBoxVisible { get; set; } = true;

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
            cloned.CheckBoxVisible = this.CheckBoxVisible;
            return cloned;
        }
    }

    /// <summary>
    /// Check box cell painted with the images of its DataGridViewCustomCheckBoxColumn. A cell
    /// that is not Enabled draws the disabled images and ignores clicks and the space key.
    /// </summary>
    public class DataGridViewCustomCheckBoxCell : DataGridViewCheckBoxCell
    {
        public bool Enabled { get; set; } = true;

        public override object Clone()
        {
            var cloned = (DataGridViewCustomCheckBoxCell)base.Clone();
            cloned.Enabled = this.Enabled;
            return cloned;
        }

        protected override void OnMouseUp(DataGridViewCellMouseEventArgs e)
        {
            if (this.Enabled)
            {
                base.OnMouseUp(e);
            }
        }

        protected override void OnKeyUp(KeyEventArgs e, int rowIndex)
        {
            if (this.Enabled)
            {
                base.OnKeyUp(e, rowIndex);
            }
        }

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates elementState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            var column = this.OwningColumn as DataGridViewCustomCheckBoxColumn;
            bool isChecked = formattedValue is CheckState state ? state == CheckState.Checked : (formattedValue is bool b && b);
            bool isReadOnly = (elementState & DataGridViewElementStates.ReadOnly) != 0 || !this.Enabled;
            if (column != null && !column.CheckBoxVisible)
            {
                base.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle,
                    paintParts & ~(DataGridViewPaintParts.ContentForeground | DataGridViewPaintParts.ContentBackground));
                return;
            }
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
