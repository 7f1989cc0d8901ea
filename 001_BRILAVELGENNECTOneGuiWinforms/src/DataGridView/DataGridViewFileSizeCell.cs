/*
 * A text box cell that formats its value with the style's ICustomFormatter when one is set, and
 * otherwise uses the grid's standard formatting.
 */
using BRILAVEL.GENNECT.One.Common.Utilities;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.DataGridView
{
	public class DataGridViewFileSizeCell: DataGridViewTextBoxCell
	{
		public DataGridViewFileSizeCell() : base()
		{

		}

		public override object Clone()
		{
			return base.Clone();
		}

		protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
		{
			// On this path the formatter gets the style's Format string, the raw value and itself,
			// and the base converters and NullValue handling are skipped.
			if (cellStyle?.FormatProvider is not null)
			{
				if (cellStyle?.FormatProvider is ICustomFormatter)
				{
					return (cellStyle.FormatProvider as ICustomFormatter)?.Format(cellStyle.Format, value, cellStyle.FormatProvider);
				}
			}

			return base.GetFormattedValue(value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context);
		}
	}
}
