/*
 * A text box cell that paints a gray, regular-weight placeholder in place of its content when the
 * stored value is empty. Each cell keeps its own placeholder text, and Clone carries it over.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewCustomWatermarkTextBoxCell : DataGridViewTextBoxCell
	{
		private string mWatermarkText = string.Empty;

		[Description("Set or get the text that displays as the watermark text.")]
		[Category("Miscellaneous")]
		[DefaultValue("")]
		public string WatermarkText
		{
			get { return mWatermarkText; }
			set
			{
				mWatermarkText = value;
			}
		}

		public override object Clone()
		{
			DataGridViewCustomWatermarkTextBoxCell cloned = (DataGridViewCustomWatermarkTextBoxCell)base.Clone();

			// Clone must copy the text, because grid rows create their cells by cloning the column
			// template.
			cloned.WatermarkText = mWatermarkText;

			return cloned;
		}

		protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
		{
			// Display watermark text if value is empty.
			object val = GetValue(rowIndex);

			// The check reads the stored value through GetValue, not formattedValue. A formatter
			// that turns an empty value into text is still replaced. Null, DBNull and "" all count
			// as empty.
			if (val is null ||
				val == DBNull.Value ||
				string.IsNullOrEmpty(val.ToString()))
			{
				cellStyle.Font = new System.Drawing.Font(cellStyle.Font, FontStyle.Regular);
				cellStyle.ForeColor = Color.Gray;
				formattedValue = mWatermarkText;
			}

			base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
				value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
		}
	}
}
