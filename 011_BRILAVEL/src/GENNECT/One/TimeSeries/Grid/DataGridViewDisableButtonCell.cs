/*
 * A DataGridView button cell that can be switched off one cell at a time. While Enabled is false,
 * clicks do not reach the base button handling, and the cell paints a greyed, inactive button in
 * place of the normal one.
 */
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Grid
{
    // ボタンセルの拡張クラス: Enabled が false のとき押せない灰色のボタンを描く
    public class DataGridViewDisableButtonCell : DataGridViewButtonCell
    {
        public bool Enabled { get; set; } = true;

        /// <summary>
        /// The grid creates cells by cloning its template, and the base Clone does not know about
        /// Enabled, so the flag is copied here.
        /// </summary>
        public override object Clone()
        {
            var cell = (DataGridViewDisableButtonCell)base.Clone();
            cell.Enabled = this.Enabled;
            return cell;
        }

        /// <summary>
        /// The base click handling runs only while the cell is enabled.
        /// </summary>
        protected override void OnClick(DataGridViewCellEventArgs e)
        {
            if (this.Enabled)
            {
                base.OnClick(e);
            }
        }

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex,
            DataGridViewElementStates elementState, object value, object formattedValue, string errorText,
            DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            if (this.Enabled)
            {
                base.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
                return;
            }
            // The disabled look is painted in order: cell background, border, then a button inset
            // 2 pixels on each side (a 100×24 cell gives 96×20) with centred grey text. A null or
            // non-string formatted value shows no text.
            using (var back = new SolidBrush(cellStyle.BackColor))
            {
                graphics.FillRectangle(back, cellBounds);
            }
            this.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
            Rectangle button = Rectangle.Inflate(cellBounds, -2, -2);
            ControlPaint.DrawButton(graphics, button, ButtonState.Inactive);
            TextRenderer.DrawText(graphics, formattedValue as string ?? string.Empty, cellStyle.Font, button, SystemColors.GrayText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}
