/*
 * A DataGridView combo box cell that can be switched off one cell at a time. While Enabled is
 * false, the cell reports itself read-only so it cannot be edited, and it paints only its value in
 * grey on a plain background, without a drop-down button.
 */
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.TimeSeries.Grid
{
    // コンボボックスセルの拡張クラス: Enabled が false のとき値だけを灰色で描き、編集させない
    public class DataGridViewDisableComboBoxCell : DataGridViewComboBoxCell
    {
        public bool Enabled { get; set; } = true;

        /// <summary>
        /// Disabling forces ReadOnly to true without storing it. The setter changes only the base
        /// flag, so re-enabling the cell restores whatever ReadOnly was set before.
        /// </summary>
        public override bool ReadOnly
        {
            get { return base.ReadOnly || !this.Enabled; }
            set { base.ReadOnly = value; }
        }

        public override object Clone()
        {
            // The grid creates cells by cloning its template, and the base Clone does not know
            // about Enabled, so the flag is copied here.
            var cell = (DataGridViewDisableComboBoxCell)base.Clone();
            cell.Enabled = this.Enabled;
            return cell;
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
            // The background uses the system Control color rather than the cell's own BackColor.
            // The text is left-aligned over the whole cell, since no arrow area is reserved.
            using (var back = new SolidBrush(SystemColors.Control))
            {
                graphics.FillRectangle(back, cellBounds);
            }
            this.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
            TextRenderer.DrawText(graphics, formattedValue as string ?? string.Empty, cellStyle.Font, cellBounds, SystemColors.GrayText,
                TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
        }
    }
}
