/*
 * Draws a DataGridView button cell as a centred image instead of a button face. The image is
 * chosen from the cell's enabled flag and a hover state that mouse enter and leave switch between
 * Normal and Hot. Clicks reach the base handling only while the cell is enabled, and Clone carries
 * the flag, state and images into the copies the grid makes.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace MonitoringLibrary.XComponents
{
    /// <summary>
    /// A button cell drawn as an image: the normal, hot or disabled image by its state, the null
    /// image when it has none of them. A disabled cell ignores clicks.
    /// </summary>
    public class DataGridViewImageButtonCell : DataGridViewButtonCell
    {
        public bool Enabled { get; set; } = true;
        public PushButtonState ButtonState { get; set; } = PushButtonState.Normal;
        public Image NullButtonImage { get; set; }
        public Image NormalButtonImage { get; set; }
        public Image DisabledButtonImage { get; set; }
        public Image HotButtonImage { get; set; }

        public override object Clone()
        {
            // base.Clone creates the derived type but copies only the base cell's properties, so
            // each added property is copied here; the images are shared by reference.
            var cell = (DataGridViewImageButtonCell)base.Clone();
            cell.Enabled = Enabled;
            cell.ButtonState = ButtonState;
            cell.NullButtonImage = NullButtonImage;
            cell.NormalButtonImage = NormalButtonImage;
            cell.DisabledButtonImage = DisabledButtonImage;
            cell.HotButtonImage = HotButtonImage;
            return cell;
        }

        protected override void OnMouseEnter(int rowIndex)
        {
            base.OnMouseEnter(rowIndex);
            // Hover changes the state only while enabled; InvalidateCell makes the grid repaint
            // this cell with the new image.
            if (Enabled)
            {
                ButtonState = PushButtonState.Hot;
                DataGridView?.InvalidateCell(this);
            }
        }

        protected override void OnMouseLeave(int rowIndex)
        {
            base.OnMouseLeave(rowIndex);
            if (Enabled)
            {
                ButtonState = PushButtonState.Normal;
                DataGridView?.InvalidateCell(this);
            }
        }

        protected override void OnClick(DataGridViewCellEventArgs e)
        {
            // A disabled cell drops the click before the base cell can handle it.
            if (Enabled)
            {
                base.OnClick(e);
            }
        }

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates elementState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            // The base Paint is never called, so no button face, text or focus rectangle appears;
            // only the background and border are painted here.
            using (var back = new SolidBrush(cellStyle.BackColor))
            {
                graphics.FillRectangle(back, cellBounds);
            }
            PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);

            Image image = !Enabled ? DisabledButtonImage : (ButtonState == PushButtonState.Hot ? HotButtonImage : NormalButtonImage);
            // A missing hot or disabled image falls back to the normal one, then to the null
            // image; with none set, only the background and border show.
            image = image ?? NormalButtonImage ?? NullButtonImage;
            if (image == null)
            {
                return;
            }
            // The image is drawn square at its larger side, shrunk to fit the cell less 4 pixels:
            // a 30x24 cell with a 16x16 image gives min(20, 16) = 16, placed at X+7, Y+4.
            int size = System.Math.Min(System.Math.Min(cellBounds.Width, cellBounds.Height) - 4, System.Math.Max(image.Width, image.Height));
            if (size <= 0)
            {
                return;
            }
            var target = new Rectangle(cellBounds.X + (cellBounds.Width - size) / 2, cellBounds.Y + (cellBounds.Height - size) / 2, size, size);
            graphics.DrawImage(image, target);
        }
    }

    /// <summary>
    /// A hidden text column that carries a row's tag text (an icon name) for the code.
    /// </summary>
    public class DataGridViewTagtextColumn : DataGridViewTextBoxColumn
    {
    }
}
